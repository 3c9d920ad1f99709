Option Explicit On 

Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Data

Module mdlStd

#Region "共通Dim"
    Public pbl_dblVersion As Double = 1.047
    Public taxRate As Integer = 5

    Public pbl_blnIsEnableTransfer As Boolean
    Public SaiHakkouMode As Short
    Public PrintPlace As Short

    Public Const pbl_LOG_FILE_NAME As String = "Member.log"


    Public flgHJ As Boolean

    Public MyDG_LeftCol As Integer
    Public MyDG_TateCol As Integer
    Public MyDG_LastCol As Integer

    Public MYDG_TateType As Boolean
    Public MYDG_TopRow As Integer

    Public MyDG_EditCol() As Integer
    Public MyDG_EditColSuu As Integer

    Public DtIn_Cust_Chk1 As Boolean
    Public DtIn_Cust_DtSuu As Integer
    ''' <summary>
    ''' Filled by LoadIniFile and written by SaveIniFile as DtIn_Cust_DtID_0 up to
    ''' DtIn_Cust_DtID_(DtIn_Cust_DtSuu-1). ReDim takes an upper bound, so the array has
    ''' DtIn_Cust_DtSuu+1 slots, and the last slot is never saved.
    ''' </summary>
    Public DtIn_Cust_DtID() As Integer
    Public patSymbolSuu As Integer
    Public patSymbol() As String
    Public howTotuukinSuu As Integer
    Public howToTuukin() As String
    Public etoStrSuu As Integer
    Public etoStr() As String

#End Region

    ''' <summary>
    ''' ANSI entry point. It copies up to nSize characters of the value into the StringBuilder, or
    ''' the default when the key is absent. LoadInfoIniFile passes the builder's capacity as nSize.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As UInt32, ByVal lpFileName As String) As UInt32
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As UInt32

    '---------------------------------------------------------------------
    '   mdl_Std
    '---------------------------------------------------------------------
    '概  要  : 標準Module
    '---------------------------------------------------------------------

    '---------------------------------------------------------------------
    '   共通Dim
    '---------------------------------------------------------------------

    'DB
    Public logInStatus As Integer
    Public PurchaseStatus As Integer

    '追加2012/2/11********************************************************
    Public Const pbl_strIniFileName As String = "setup.txt"
    Public pbl_strgnrSystemName As String

    ''' <summary>
    ''' Read from the DBType key of setup.txt and compared with DBTypes. In most Select Case blocks
    ''' below, any value other than 0 or 1 falls to the Case Else branch and is handled as SQL
    ''' Server.
    ''' </summary>
    Public DBType As Integer
    ''' <summary>DBType の値。setup.txt に数値で保存される</summary>
    Public Enum DBTypes
        SQLite = 0
        Access = 1
        SQLServer = 2
    End Enum
    ''' <summary>一覧の先頭に加える項目の種類</summary>
    Public Enum ToriatukaiCode
        NasiAri = 0
        Zentai = 1
        SlectErr = 2
        Huka = 3
    End Enum
    Public Enum ePassUse
        NotUse = 0
        Use = 1
    End Enum
    ''' <summary>frmPrintSelectForTimeCard の OutState</summary>
    Public Enum enmPrintOutType
        ptoSlip = 1
        ptoDakoku = 2
    End Enum
    Public ServerName As String
    Public SQLIP As String
    Public PassWord As String
    Public passUse As Integer

    Public pbl_printerName As String
    Public pbl_printerPaperSize As String
    Public pbl_printerTray As String

    Public pbl_YearSpanFrom As Integer
    Public pbl_MonthSpanFrom As Integer

    Public pbl_YearSpanTo As Integer
    Public pbl_MonthSpanTo As Integer


    Public Const pbl_strMdbFileName As String = "shiftdb.mdb"

    'パス名関係
    Public pbl_strAppPath As String = GetAppPath()
    ''' <summary>
    ''' Module fields are initialised when the module is first used, so GetAppPath runs then. A
    ''' local path such as "C:\App" gives "C" here. If GetAppPath fails it returns "", and this
    ''' field and the log and mdb paths built from pbl_strAppPath start with no folder.
    ''' </summary>
    Public pbl_strDrive As String = Mid(pbl_strAppPath, 1, 1)

    Public pbl_strAppNameDefault As String = "BS勤務Net"

    Public pbl_frmSplash As splash = New splash


    'エラー処理用クラスを作る
    Public pbl_clsErr As clsError = New clsError


    Public pbl_strLogOutputPath As String = pbl_strAppPath & "\Log"

    ''' <summary>
    ''' Fixed root for setup.txt, Update.exe and UpInfo.ini, and for the bcup\csv working folder
    ''' that DBtoCSV and CSVtoDB empty and refill.
    ''' </summary>
    Public custumFolder As String = "c:\PriveDexNet"
    'カスタムファイル
    Public pbl_strIniFilePath As String = custumFolder & "\setup.txt"
    Public pbl_strMdbFilePath As String = pbl_strAppPath & "\shiftdb.mdb"
    Public pbl_strMdbPassword As String = "YOUR_MDB_PASSWORD"
    Public pbl_strUpdateExeFilePath As String = custumFolder & "\Update.exe"

    ''' <summary>
    ''' Used by getPrice, DBtoCSV and CSVtoDB, so it must be set for the current DBType before any
    ''' of them runs.
    ''' </summary>
    Public pbl_strConnectionString As String
    Public pbl_strSQLServer As String
    Public pbl_strSQLFileName As String
    Public pbl_strSQLID As String
    Public pbl_strSQLPassword As String

    Public Const SHOW_INFO_LEVEL_INFORMATION As Short = 0
    Public Const SHOW_INFO_LEVEL_UPDATE As Short = 1
    Public Const SHOW_INFO_LEVEL_ALERT As Short = 2

    Public pbl_strInfoHost As String
    Public pbl_strInfoXmlFileName As String
    Public pbl_shtDaysOfShowInfo As Short = 3
    Public pbl_strInfoIniFilePath As String = custumFolder & "\UpInfo.ini"

    ''' <summary>
    ''' Share type for a disk folder, and the success code that DirKyouyuu compares with the
    ''' NetShareAdd result.
    ''' </summary>
    Public Const STYPE_DISKTREE As Short = 0
    Public Const NERR_Success As Short = 0

    Public Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hwndParent As Integer, ByVal hwndChildAfter As Integer, ByVal lpszClass As String, ByVal lpszWindow As String) As Integer
    Public Declare Function GetWindowRect Lib "user32" Alias "GetWindowRect" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    ''' <summary>
    ''' The fields run left, top, right, bottom, the order of the native RECT that GetWindowRect
    ''' fills by reference, so this order must be kept.
    ''' </summary>
    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    'ネットワーク共有処理用
    Public Declare Function NetShareAdd Lib "netapi32.dll" (ByVal servername As String, ByVal level As Integer, ByRef buf As SHARE_INFO_2, ByRef parm_err As Integer) As Integer
    ''' <summary>
    ''' Level-2 share record passed by reference to NetShareAdd. DirKyouyuu stores the string fields
    ''' as Int32 addresses of pinned strings, so their order and width must match the native layout.
    ''' </summary>
    Public Structure SHARE_INFO_2
        Dim shi2_netname As Integer
        Dim shi2_type As Integer
        Dim shi2_remark As Integer
        Dim shi2_permissions As Integer
        Dim shi2_max_uses As Integer
        Dim shi2_current_uses As Integer
        Dim shi2_path As Integer
        Dim shi2_passwd As Integer
    End Structure

    ''' <summary>
    ''' Shares FolderName on the local machine under the name DirName. It pins each string so the
    ''' collector cannot move it while NetShareAdd reads its address, fills a level-2 record and
    ''' returns True only when the call returns NERR_Success. Any exception is swallowed and gives
    ''' False. Permissions and password stay 0.
    ''' </summary>
    Public Function DirKyouyuu(ByVal FolderName As String, ByVal DirName As String) As Boolean

        DirKyouyuu = False
        ' Declared outside Try so Finally can free whichever handles were allocated before a
        ' failure. A default GCHandle reports IsAllocated as False, so handles that were never
        ' allocated are skipped.
        Dim Fnetname, Fremark, Fpath As System.Runtime.InteropServices.GCHandle

        Try

            Dim spacecode As Integer
            Dim FerrorRet As Integer
            Dim Space As String
            Dim uServerInfo As SHARE_INFO_2

            Space = " "
            spacecode = AscW(Space)

            ' A pinned handle gives the fixed address of the string's character data. The share
            ' record holds that address as an Int32.
            Fnetname = System.Runtime.InteropServices.GCHandle.Alloc(DirName, System.Runtime.InteropServices.GCHandleType.Pinned)
            uServerInfo.shi2_netname = Fnetname.AddrOfPinnedObject.ToInt32
            uServerInfo.shi2_type = STYPE_DISKTREE
            Fremark = System.Runtime.InteropServices.GCHandle.Alloc("test", System.Runtime.InteropServices.GCHandleType.Pinned)
            uServerInfo.shi2_remark = Fremark.AddrOfPinnedObject.ToInt32
            ' &HFFFFFFFF is -1 as a 32-bit Integer, which NetShareAdd takes as no limit on
            ' concurrent connections.
            uServerInfo.shi2_max_uses = &HFFFFFFFF              '実行台数
            Fpath = System.Runtime.InteropServices.GCHandle.Alloc(FolderName, System.Runtime.InteropServices.GCHandleType.Pinned)
            uServerInfo.shi2_path = Fpath.AddrOfPinnedObject.ToInt32

            ' vbNullString as the server name targets the local computer. Level 2 tells the API to
            ' read buf as SHARE_INFO_2.
            FerrorRet = NetShareAdd(vbNullString, 2, uServerInfo, 0)
            If FerrorRet = NERR_Success Then
                DirKyouyuu = True
            End If

        Catch ex As Exception
        Finally
            ' Freed only after the call, because NetShareAdd reads the pinned strings during the
            ' call.
            If Fnetname.IsAllocated Then Fnetname.Free()
            If Fremark.IsAllocated Then Fremark.Free()
            If Fpath.IsAllocated Then Fpath.Free()
        End Try

    End Function

    '---------------------------------------------------------------------
    '   GetAppPath
    '---------------------------------------------------------------------
    '引  数  : なし
    '戻り値  : 文字列(実行ファイルのフォルダパス)
    '機  能  : 実行ファイルのフォルダパスを返す
    '---------------------------------------------------------------------
    Public Function GetAppPath() As String
        ' Returns the folder of the running assembly's file. On failure it shows the message and
        ' returns "", and that value then flows into pbl_strAppPath and every path built from it.
        Try

            Dim tempFinfo As FileInfo = New FileInfo( _
                             System.Reflection.Assembly.GetExecutingAssembly().Location)
            Return tempFinfo.DirectoryName
        Catch ex As Exception
            Call MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return ""
        End Try
    End Function

    '---------------------------------------------------------------------
    '   GetProfilebytext
    '---------------------------------------------------------------------
    '引  数  : キー名、既定値、ファイル名
    '戻り値  : 文字列(キーの値)
    '機  能  : テキストファイルからキーの値を読み込む
    '---------------------------------------------------------------------

    Private Function GetProfilebytext(ByVal lpKeyName As String, _
                             ByVal lpDefault As String, _
                             ByVal lpFileName As String) As String

        Dim myReturn As String
        Dim myFind As Boolean
        Dim strLine As String
        Dim i As Integer
        Dim fp As StreamReader
        Dim str As String
        Dim a As String

        a = ""
        myFind = False

        ' Opened with code page 932 (Shift_JIS), the same encoding SaveIniFile writes. A missing
        ' file makes the constructor throw to the caller. LoadIniFile creates the file first to
        ' avoid this.
        fp = New StreamReader(lpFileName, Encoding.GetEncoding(932))

        i = 0

        Dim line As String
        Dim delim As String
        Dim stArray() As String
        'input a string
        line = fp.ReadLine()

        ' ReadLine returns Nothing at end of file, which VB compares equal to "". The scan
        ' therefore stops at the end or at the first blank line, and keys after a blank line fall
        ' back to lpDefault.
        While line <> ""
            ' A substring match anywhere in the line, so the first line containing the key text
            ' wins. For "DtIn_Cust_DtID_1", the line "DtIn_Cust_DtID_1=2" is found before
            ' "DtIn_Cust_DtID_10=11" only because SaveIniFile writes the keys in ascending order.
            ' A value that contains another key's name can also match first.
            If InStr(line, lpKeyName) > 0 Then
                myFind = True
                delim = "="
                ' Everything after the first "=" is returned. A matching line
                ' with no "=" throws IndexOutOfRangeException.
                stArray = Split(line, delim, 2)
                a = stArray(1)
                Exit While
            End If
            'input a string
            line = fp.ReadLine()
        End While

        '値が見つからない場合は・・・
        If Not myFind Then
            ' The default is returned when no line contained the key. Callers then convert it, and
            ' "" fails when converted to a number or Boolean.
            myReturn = lpDefault
        Else
            myReturn = a
        End If

        ' Reached only when the scan completes. An exception above propagates to LoadIniFile's
        ' handlers.
        fp.Close()
        GetProfilebytext = myReturn

    End Function

    '---------------------------------------------------------------------
    '   LoadIniFile
    '---------------------------------------------------------------------
    '機  能  : iniFileに保存されているデフォルトディレクトリを読み込み、変数にセットする
    '---------------------------------------------------------------------

    Public Function LoadIniFile() As Short

        ' Returns 1 when all groups were read and -1 when the outer Try failed. A failing inner
        ' group falls back to its defaults and does not change the result.
        Dim ret As Short = -1
        Dim returnRet As Boolean = False
        Try

            ' CreateIniFile also sets every field and writes it, so on a first run the reads below
            ' load back the defaults it just saved. File.Create needs custumFolder to exist; if it
            ' does not, CreateIniFile returns -1 and the first read below throws, giving -1 here.
            If Not File.Exists(pbl_strIniFilePath) Then
                'ファイルがない場合はフォルダの作成とファイルを作る
                CreateIniFile()
            End If

            'カスタムファイルの読み込み
            'システム名称
            pbl_strgnrSystemName = GetProfilebytext("SystemName", "", pbl_strIniFilePath)

            ServerName = GetProfilebytext("ServerName", "", pbl_strIniFilePath)
            SQLIP = GetProfilebytext("SQLIP", "", pbl_strIniFilePath)
            PassWord = GetProfilebytext("PassWord", "", pbl_strIniFilePath)
            ' There is no inner Try here. A missing or non-numeric passUse makes Int("") throw,
            ' which jumps to the outer Catch and leaves every later group unread.
            passUse = Int(GetProfilebytext("passUse", "", pbl_strIniFilePath))
            Dim ii As Integer
            Try

                ' Under late-bound conversion the strings "True"/"False" and digit strings
                ' convert. An empty string from a missing key throws, and the Catch below replaces
                ' the whole group with defaults.
                DtIn_Cust_Chk1 = GetProfilebytext("DtIn_Cust_Chk1", "", pbl_strIniFilePath)
                DtIn_Cust_DtSuu = GetProfilebytext("DtIn_Cust_DtSuu", "", pbl_strIniFilePath)
                ' With DtIn_Cust_DtSuu = 40 this allocates indexes 0 to 40. The loop fills 0 to
                ' 39.
                ReDim DtIn_Cust_DtID(DtIn_Cust_DtSuu)
                For ii = 0 To DtIn_Cust_DtSuu - 1
                    ' One key per slot. A single missing key makes the conversion fail, and the
                    ' whole array is reset to the default layout below.
                    DtIn_Cust_DtID(ii) = GetProfilebytext("DtIn_Cust_DtID_" & ii.ToString, "", pbl_strIniFilePath)
                Next

            Catch ex As Exception
                ' The same 40-entry default layout as CreateIniFile. The two lists must be changed
                ' together, or a damaged file and a new file give different layouts.
                DtIn_Cust_Chk1 = False
                DtIn_Cust_DtSuu = 40
                ReDim DtIn_Cust_DtID(DtIn_Cust_DtSuu)
                DtIn_Cust_DtID(0) = 1
                DtIn_Cust_DtID(1) = 2
                DtIn_Cust_DtID(2) = 3
                DtIn_Cust_DtID(3) = 4
                DtIn_Cust_DtID(4) = 5
                DtIn_Cust_DtID(5) = 6
                DtIn_Cust_DtID(6) = 7
                DtIn_Cust_DtID(7) = 8
                DtIn_Cust_DtID(8) = 9
                DtIn_Cust_DtID(9) = 10
                DtIn_Cust_DtID(10) = 11
                DtIn_Cust_DtID(11) = 12
                DtIn_Cust_DtID(12) = 13
                DtIn_Cust_DtID(13) = 0
                DtIn_Cust_DtID(14) = 0
                DtIn_Cust_DtID(15) = 0
                DtIn_Cust_DtID(16) = 0
                DtIn_Cust_DtID(17) = 0
                DtIn_Cust_DtID(18) = 0
                DtIn_Cust_DtID(19) = 0
                DtIn_Cust_DtID(20) = 0
                DtIn_Cust_DtID(21) = 0
                DtIn_Cust_DtID(22) = 14
                DtIn_Cust_DtID(23) = 15
                DtIn_Cust_DtID(24) = 16
                DtIn_Cust_DtID(25) = 17
                DtIn_Cust_DtID(26) = 18
                DtIn_Cust_DtID(27) = 0
                DtIn_Cust_DtID(28) = 19
                DtIn_Cust_DtID(29) = 20
                DtIn_Cust_DtID(30) = 21
                DtIn_Cust_DtID(31) = 22
                DtIn_Cust_DtID(32) = 0
                DtIn_Cust_DtID(33) = 0
                DtIn_Cust_DtID(34) = 0
                DtIn_Cust_DtID(35) = 0
                DtIn_Cust_DtID(36) = 23
                DtIn_Cust_DtID(37) = 24
                DtIn_Cust_DtID(38) = 25
                DtIn_Cust_DtID(39) = 26


            End Try

            Try
                ' These are string fields, so a missing key just gives "". The Catch only runs on
                ' a read error such as a missing file.
                pbl_printerName = GetProfilebytext("pbl_printerName", "", pbl_strIniFilePath)
                pbl_printerPaperSize = GetProfilebytext("pbl_printerPaperSize", "", pbl_strIniFilePath)
                pbl_printerTray = GetProfilebytext("pbl_printerTray", "", pbl_strIniFilePath)

            Catch ex As Exception
                'キーがない場合もしくは、エラーの場合は設定しない（プリンタの初期設定になる
                pbl_printerName = ""
                pbl_printerPaperSize = ""
                pbl_printerTray = ""
            End Try

            Try
                ' Each key is converted to Integer. If any of the four is missing or not numeric,
                ' the Catch resets all four to January to December of the current year.
                pbl_YearSpanFrom = GetProfilebytext("pbl_YearSpanFrom", "", pbl_strIniFilePath)
                pbl_YearSpanTo = GetProfilebytext("pbl_YearSpanTo", "", pbl_strIniFilePath)
                pbl_MonthSpanFrom = GetProfilebytext("pbl_MonthSpanFrom", "", pbl_strIniFilePath)
                pbl_MonthSpanTo = GetProfilebytext("pbl_MonthSpanTo", "", pbl_strIniFilePath)

            Catch ex As Exception
                pbl_YearSpanFrom = Now.Year
                pbl_YearSpanTo = Now.Year
                pbl_MonthSpanFrom = 1
                pbl_MonthSpanTo = 12
            End Try

            'データベースの種類
            Try
                ' A missing or non-numeric DBType falls back to SQLite, the same default
                ' CreateIniFile writes.
                DBType = GetProfilebytext("DBType", "", pbl_strIniFilePath)
            Catch ex As Exception
                DBType = DBTypes.SQLite
            End Try


            ret = 1
        Catch ex As Exception
            '処理中断
            ret = -1
        End Try
        Return ret
    End Function

    '--------------------------------------------------------------------------------------------------------------
    '   LoadInfoIniFile
    '--------------------------------------------------------------------------------------------------------------
    '機  能  : インフォメーション設定ファイルからインフォメーション情報を読み込む
    '--------------------------------------------------------------------------------------------------------------
    Public Function LoadInfoIniFile() As Short
        ' Returns -1 when UpInfo.ini is absent, leaving pbl_strInfoHost and pbl_strInfoXmlFileName
        ' as they were. Returns 1 after both keys are read.
        Dim ret As Short = -1
        Try
            Dim TmpStr As StringBuilder = New StringBuilder(512)

            If Not File.Exists(pbl_strInfoIniFilePath) Then
                'ファイルがない場合は戻る
                Return ret
            End If

            'インフォメーションホストの読み込み
            GetPrivateProfileString("General", "InformationHost", "", TmpStr, Convert.ToUInt32(TmpStr.Capacity), pbl_strInfoIniFilePath)
            ' An absent key gives the default "". The builder is reused, and the second call
            ' replaces its content, so each value is copied out straight after its read.
            pbl_strInfoHost = TmpStr.ToString

            'インフォメーションXMLファイル名称の読み込み
            GetPrivateProfileString("General", "InformationXmlFileName", "", TmpStr, Convert.ToUInt32(TmpStr.Capacity), pbl_strInfoIniFilePath)
            pbl_strInfoXmlFileName = TmpStr.ToString

            ret = 1
        Catch ex As Exception
            '処理中断
            ret = -1
        End Try
        Return ret
    End Function

    '---------------------------------------------------------------------
    '   SaveIniFile
    '---------------------------------------------------------------------
    '引  数  : なし
    '戻り値  : 成否(True - 成功、False - 失敗)
    '機  能  : ini File(Setup.txt)にデフォルトディレクトリを書き込む
    '          既に書き込まれている場合は上書きする
    '---------------------------------------------------------------------
    '更新：2012/2/11
    Public Function SaveIniFile() As Short

        ' Returns 1 after every line is written, or -1 after showing an error message.
        Dim ret As Short = -1
        Try
            Dim i As Integer

            Dim fp As StreamWriter
            ' Append is False, so the whole file is rewritten. Shift_JIS matches the code page 932
            ' that GetProfilebytext reads.
            fp = New StreamWriter(pbl_strIniFilePath, False, System.Text.Encoding.GetEncoding("Shift_JIS"))

            ' Each entry is key=value followed by CRLF with no blank lines. A blank line, or a
            ' value containing a line break, would end GetProfilebytext's scan early.
            fp.Write("SystemName=" & pbl_strgnrSystemName)
            fp.Write(vbCrLf)
            fp.Write("ServerName=" & ServerName)
            fp.Write(vbCrLf)
            fp.Write("SQLIP=" & SQLIP)
            fp.Write(vbCrLf)
            fp.Write("PassWord=" & PassWord)
            fp.Write(vbCrLf)
            fp.Write("passUse=" & passUse.ToString)
            fp.Write(vbCrLf)


            ' Boolean.ToString gives "True" or "False", which LoadIniFile converts back to
            ' Boolean.
            fp.Write("DtIn_Cust_Chk1=" & DtIn_Cust_Chk1.ToString)
            fp.Write(vbCrLf)
            fp.Write("DtIn_Cust_DtSuu=" & DtIn_Cust_DtSuu.ToString)
            fp.Write(vbCrLf)
            ' Ascending order matters: GetProfilebytext matches by substring, so _1 must come
            ' before _10. Only DtIn_Cust_DtSuu entries are written, and the spare last slot is
            ' left out.
            For i = 0 To DtIn_Cust_DtSuu - 1
                fp.Write("DtIn_Cust_DtID_" & i.ToString & "=" & DtIn_Cust_DtID(i).ToString)
                fp.Write(vbCrLf)
            Next

            fp.Write("pbl_printerName=" & pbl_printerName)
            fp.Write(vbCrLf)
            fp.Write("pbl_printerPaperSize=" & pbl_printerPaperSize)
            fp.Write(vbCrLf)
            fp.Write("pbl_printerTray=" & pbl_printerTray)
            fp.Write(vbCrLf)
            fp.Write("pbl_YearSpanFrom=" & pbl_YearSpanFrom.ToString)
            fp.Write(vbCrLf)
            fp.Write("pbl_YearSpanTo=" & pbl_YearSpanTo.ToString)
            fp.Write(vbCrLf)
            fp.Write("pbl_MonthSpanFrom=" & pbl_MonthSpanFrom.ToString)
            fp.Write(vbCrLf)
            fp.Write("pbl_MonthSpanTo=" & pbl_MonthSpanTo.ToString)
            fp.Write(vbCrLf)
            fp.Write("DBType=" & DBType.ToString)
            fp.Write(vbCrLf)
            ' Close flushes the buffered text. It is reached only when every write succeeded.
            fp.Close()
            ret = 1
        Catch ex As Exception
            Call MessageBox.Show("データの登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            '処理中断
        End Try
        Return ret
    End Function

    '---------------------------------------------------------------------
    '   Create Setup.TxtFile
    '---------------------------------------------------------------------
    '引  数  : なし
    '戻り値  : 成否(True - 成功、False - 失敗)
    '機  能  : Setup.txtを作成し、デフォルトディレクトリを書き込む
    '---------------------------------------------------------------------
    '更新：2012/2/11
    Public Function CreateIniFile() As Short

        ' Returns the result of SaveIniFile, or -1 if creating the file failed.
        Dim ret As Short = -1

        Try
            ' Creates or truncates setup.txt before SaveIniFile rewrites it. File.Create does not
            ' create custumFolder, so a missing folder throws and goes to the Catch.
            Dim fp As FileStream = File.Create(pbl_strIniFilePath)
            fp.Close()

            pbl_strgnrSystemName = "BS勤務Net"

            ServerName = ""
            SQLIP = ""
            PassWord = ""
            passUse = ePassUse.NotUse


            DtIn_Cust_Chk1 = False
            DtIn_Cust_DtSuu = 40
            ' Upper bound 40 gives 41 slots. Only indexes 0 to 39 are set and saved.
            ReDim DtIn_Cust_DtID(DtIn_Cust_DtSuu)
            DtIn_Cust_DtID(0) = 1
            DtIn_Cust_DtID(1) = 2
            DtIn_Cust_DtID(2) = 3
            DtIn_Cust_DtID(3) = 4
            DtIn_Cust_DtID(4) = 5
            DtIn_Cust_DtID(5) = 6
            DtIn_Cust_DtID(6) = 7
            DtIn_Cust_DtID(7) = 8
            DtIn_Cust_DtID(8) = 9
            DtIn_Cust_DtID(9) = 10
            DtIn_Cust_DtID(10) = 11
            DtIn_Cust_DtID(11) = 12
            DtIn_Cust_DtID(12) = 13
            DtIn_Cust_DtID(13) = 0
            DtIn_Cust_DtID(14) = 0
            DtIn_Cust_DtID(15) = 0
            DtIn_Cust_DtID(16) = 0
            DtIn_Cust_DtID(17) = 0
            DtIn_Cust_DtID(18) = 0
            DtIn_Cust_DtID(19) = 0
            DtIn_Cust_DtID(20) = 0
            DtIn_Cust_DtID(21) = 0
            DtIn_Cust_DtID(22) = 14
            DtIn_Cust_DtID(23) = 15
            DtIn_Cust_DtID(24) = 16
            DtIn_Cust_DtID(25) = 17
            DtIn_Cust_DtID(26) = 18
            DtIn_Cust_DtID(27) = 0
            DtIn_Cust_DtID(28) = 19
            DtIn_Cust_DtID(29) = 20
            DtIn_Cust_DtID(30) = 21
            DtIn_Cust_DtID(31) = 22
            DtIn_Cust_DtID(32) = 0
            DtIn_Cust_DtID(33) = 0
            DtIn_Cust_DtID(34) = 0
            DtIn_Cust_DtID(35) = 0
            DtIn_Cust_DtID(36) = 23
            DtIn_Cust_DtID(37) = 24
            DtIn_Cust_DtID(38) = 25
            DtIn_Cust_DtID(39) = 26


            pbl_printerName = ""
            pbl_printerTray = ""
            pbl_printerPaperSize = ""
            pbl_YearSpanFrom = Now.Year
            pbl_YearSpanTo = Now.Year
            pbl_MonthSpanFrom = 1
            pbl_MonthSpanTo = 12

            DBType = DBTypes.SQLite

            ' The defaults above become the file content through the normal save path, so the new
            ' file has the same key order LoadIniFile relies on.
            ret = SaveIniFile()

        Catch ex As Exception
            Call MessageBox.Show("データの登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            '処理中断
        End Try
        Return ret
    End Function

    '---------------------------------------------------------------------
    '   Delete IniFile
    '---------------------------------------------------------------------
    '引  数  : なし
    '戻り値  : 成否(True - 成功、False - 失敗)
    '機  能  : iniFile(setup.txt)ファイル削除
    '---------------------------------------------------------------------
    '更新：2012/2/11
    Public Function DeleteIniFile() As Short

        Dim ret As Short = -1

        Try
            ' File.Delete does not throw for a file that does not exist, so this returns 1 in that
            ' case as well. Errors such as a locked file show a message and return -1.
            Call File.Delete(pbl_strIniFilePath)
            ret = 1

        Catch ex As Exception
            Call MessageBox.Show("データの削除に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            '処理中断
        End Try
        Return ret

    End Function

    ''' <summary>
    ''' Quotes a table or column name for the current DBType. SQLite wraps the name in double quotes
    ''' and doubles embedded ones. Access wraps it in brackets and throws ArgumentException for any
    ''' name containing [ or ]. SQL Server wraps it in brackets and doubles ], so a]b becomes
    ''' [a]]b].
    ''' </summary>
    Private Function QuoteIdentifier(ByVal name As String) As String
        Select Case DBType
            Case DBTypes.SQLite
                Return """" & name.Replace("""", """""") & """"
            Case DBTypes.Access
                If name.IndexOfAny(New Char() {"["c, "]"c}) >= 0 Then
                    Throw New ArgumentException(name)
                End If
                Return "[" & name & "]"
            Case Else
                Return "[" & name.Replace("]", "]]") & "]"
        End Select
    End Function

    ''' <summary>
    ''' Always uses SqlClient and pbl_strConnectionString, whatever DBType is. With 単価設定 0 the
    ''' result is 店頭販売価格 × 掛率 / 100, for example 1000 × 80 / 100 = 800; otherwise it is 販売単価. With
    ''' no customer row the defaults 0 and 100 give the full 店頭販売価格. With no product row the result
    ''' is 0.
    ''' </summary>
    Public Function getPrice(ByVal itemID As Integer, ByVal custID As Integer) As Double
        Dim ret As Double = 0

        Dim sql As String
        ' The IDs are Integers formatted into the SQL text, so the statement holds only digits.
        sql = "SELECT 単価設定, 掛率 FROM mst_顧客 WHERE 顧客ID = " & custID.ToString
        Dim CN As SqlClient.SqlConnection
        Dim CMD As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader

        CN = New SqlClient.SqlConnection
        Try
            CN.ConnectionString = pbl_strConnectionString
            CN.Open()


            CMD = New SqlClient.SqlCommand(sql, CN)

            DR = CMD.ExecuteReader()

            Dim strPriceSetting As Integer = 0
            Dim Waritsu As Integer = 100


            If DR.Read() Then
                ' Late-bound conversion of the column values. A DBNull throws
                ' InvalidCastException. There is no Catch, so the exception reaches the caller
                ' after Finally closes the reader and connection.
                strPriceSetting = DR.Item("単価設定")
                Waritsu = DR.Item("掛率")
            End If

            DR.Close()

            Dim dblTanka As Double = 0
            Dim dblUwadai As Double = 0

            Dim intUwadai As Integer = 0
            sql = "SELECT 販売単価, 店頭販売価格, 上代設定 FROM mst_商品 WHERE 商品ID = " & itemID.ToString
            CMD = New SqlClient.SqlCommand(sql, CN)

            DR = CMD.ExecuteReader()

            If DR.Read() Then
                dblTanka = DR.Item("販売単価")
                dblUwadai = DR.Item("店頭販売価格")
                intUwadai = DR.Item("上代設定")
            End If
            DR.Close()


            If strPriceSetting = 0 Then

                ' Integer 掛率 times Double price gives Double arithmetic, so the division by 100
                ' keeps the fraction, for example 999 × 85 / 100 = 849.15.
                ret = dblUwadai * Waritsu / 100
            Else
                ret = dblTanka

            End If

        Finally
            ' If the reader was already closed above, Close has no further effect. The connection
            ' is closed on every exit path.
            If DR IsNot Nothing Then
                DR.Close()
            End If
            CN.Close()
        End Try

        Return ret


    End Function

    '---------------------------------------------------------------------
    '   ToRoundUp
    '---------------------------------------------------------------------
    '機  能  : 端数処理
    '     dValue:対象となる値
    '     iDigits:丸め処理の桁数（1で小数点第1位、2で小数点第2位まで）
    '---------------------------------------------------------------------
    Function ToRoundUp(ByVal dValue As Double, ByVal iDigits As Integer) As Double
        ' Rounds away from zero at iDigits decimals. 1.231 with 2 gives Ceiling(123.1) = 124, so
        ' 1.24. -1.231 gives Floor(-123.1) = -124, so -1.24. A negative iDigits rounds to tens and
        ' above: 1234 with -1 gives 1240.
        Dim dCoef As Double = 10 ^ iDigits
        If dValue > 0 Then
            Return Math.Ceiling(dValue * dCoef) / dCoef
        Else
            Return Math.Floor(dValue * dCoef) / dCoef
        End If

    End Function

    ''' <summary>
    ''' Writes each base/mst_/data table to bcup\csv as a CSV file and zips the folder. With
    ''' DlgHyouji the zip path comes from a save dialog; otherwise BKDrive is used as the full zip
    ''' file path. Cancel exits with False, and an empty file name also returns False. Any error is
    ''' shown and gives False.
    ''' </summary>
    Public Function DBtoCSV(ByVal DlgHyouji As Boolean, ByVal BKDrive As String) As Boolean
        Dim ret As Boolean
        Dim saveFile As String
        Dim tblNm() As String
        If DlgHyouji Then
            Dim SaveFileDialog1 As New SaveFileDialog()
            Dim sExt As String = "ZIP"
            'ファイルの種類を指定する
            SaveFileDialog1.Filter = _
                "(*." & sExt & ")|*." & sExt
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Function
            Else
                If SaveFileDialog1.FileName = "" Then
                    MsgBox("処理を中断します")
                    Return 0
                Else
                    saveFile = SaveFileDialog1.FileName
                End If
                SaveFileDialog1.Reset()
            End If
        Else
            saveFile = BKDrive
        End If

        ret = False
        Try

            Dim adp As Object
            Dim ds As DataSet
            Dim dfy As ICSharpCode.SharpZipLib.Zip.FastZip
            Dim frmProg As frm3Progress

            ' bcup\csv is deleted and recreated, so the zip holds only this run's files. CSVtoDB
            ' clears and reuses the same folder.
            If Not System.IO.Directory.Exists(IO.Path.Combine(custumFolder, "bcup")) Then
                System.IO.Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup"))
            End If
            If System.IO.Directory.Exists(IO.Path.Combine(custumFolder, "bcup", "csv")) Then
                System.IO.Directory.Delete(IO.Path.Combine(custumFolder, "bcup", "csv"), True)
            End If
            System.IO.Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup", "csv"))

            Dim i As Integer, j As Integer, k As Integer

            Dim tblSuu As Integer = 0
            Dim Cn2
            Dim Cmd2 As Object
            Dim DR2 As Object

            Dim syori2 As String

            Dim tt As Boolean = False
            'テーブル名を取得する
            If DBType = DBTypes.Access Then
                ' Access table names come from the OLE DB schema with the table type filter TABLE,
                ' so only user tables are listed, before the prefix filter below.
                Cn2 = New OleDb.OleDbConnection
                Cn2.ConnectionString = pbl_strConnectionString
                Cn2.open()

                '全テーブルを取得する
                Dim tablesTable As DataTable _
                    = Cn2.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, _
                        New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For i = 0 To tablesTable.Rows.Count - 1
                    ' テーブル名をListに追加する
                    Dim datasplit As String = Strings.Mid(tablesTable.Rows(i).Item("TABLE_NAME"), 1, 4)
                    If datasplit = "base" Then
                        tt = True
                    ElseIf datasplit = "mst_" Then
                        tt = True
                    ElseIf datasplit = "data" Then
                        tt = True
                    Else
                        tt = False
                    End If
                    If tt Then
                        ' The array grows by one for each kept name, so tblNm holds exactly tblSuu
                        ' entries.
                        ReDim Preserve tblNm(tblSuu)
                        tblNm(tblSuu) = tablesTable.Rows(i).Item("TABLE_NAME")

                        tblSuu += 1
                    End If
                Next
                Cn2.close()
            Else
                Select Case DBType
                    ' sysobjects lists every kind of object, so the name prefix below is the only
                    ' filter for SQL Server. On SQLite, sqlite_master is limited to tables.
                    Case 2  'SQL
                        syori2 = " SELECT NAME "
                        syori2 = syori2 + " FROM sysobjects "
                        syori2 = syori2 + " ORDER BY NAME"

                    Case Else
                        syori2 = "select name from sqlite_master where type='table' order by name;"

                End Select

                Select Case DBType
                    Case DBTypes.SQLite
                        Cn2 = New SQLite.SQLiteConnection
                    Case DBTypes.Access
                        Cn2 = New OleDb.OleDbConnection

                    Case Else
                        Cn2 = New SqlClient.SqlConnection
                End Select

                Cn2.ConnectionString = pbl_strConnectionString
                Cn2.Open()

                Select Case DBType
                    Case DBTypes.SQLite
                        Cmd2 = New SQLite.SQLiteCommand(syori2, Cn2)
                    Case DBTypes.Access
                        Cmd2 = New OleDb.OleDbCommand(syori2, Cn2)
                    Case Else
                        Cmd2 = New SqlClient.SqlCommand(syori2, Cn2)
                End Select
                DR2 = Cmd2.ExecuteReader()

                If DR2.HasRows = True Then
                    '存在する場合

                    Do While DR2.Read()
                        Dim datasplit As String = Strings.Mid(DR2.Item("NAME"), 1, 4)
                        If datasplit = "base" Then
                            tt = True
                        ElseIf datasplit = "mst_" Then
                            tt = True
                        ElseIf datasplit = "data" Then
                            tt = True
                        Else
                            tt = False
                        End If
                        If tt Then
                            ReDim Preserve tblNm(tblSuu)
                            tblNm(tblSuu) = DR2.Item("NAME")
                            tblSuu += 1
                        End If
                    Loop


                End If
                DR2.Close()
                Cn2.Close()

            End If

            ' ProgressBar3 counts tables, ProgressBar2 counts rows of the current table and
            ' ProgressBar1 counts columns of the current row.
            frmProg = New frm3Progress
            frmProg.Show()
            frmProg.ProgressBar3.Maximum = tblSuu
            frmProg.ProgressBar3.Value = 0
            frmProg.Refresh()

            For i = 0 To tblSuu - 1
                frmProg.ProgressBar3.Value += 1
                frmProg.Label1.Text = (i + 1) & "件目処理中 (全" & tblSuu.ToString & "件)"
                frmProg.Refresh()

                syori2 = "SELECT * FROM " & tblNm(i)

                Select Case DBType
                    Case 0      'SQLite
                        adp = New SQLite.SQLiteDataAdapter(syori2, pbl_strConnectionString)

                    Case 1      'アクセス
                        adp = New OleDb.OleDbDataAdapter(syori2, pbl_strConnectionString)

                    Case Else   'SQL
                        adp = New SqlClient.SqlDataAdapter(syori2, pbl_strConnectionString)
                End Select

                ds = New DataSet
                ' Fill loads the whole table into memory before any line is written.
                adp.Fill(ds)

                Dim str As String = ""

                ' Opening in Output mode creates or empties the file. Print with an empty string
                ' writes nothing, so the append writer below starts on a zero-length file.
                FileOpen(1, IO.Path.Combine(custumFolder, "bcup", "csv", tblNm(i) & ".csv"), OpenMode.Output)
                Print(1, str)
                FileClose(1)

                ' The rows are appended in Shift_JIS (code page 932), which CSVtoDB reads.
                Dim sw As New StreamWriter(IO.Path.Combine(custumFolder, "bcup", "csv", tblNm(i) & ".csv"), True, System.Text.Encoding.GetEncoding(932))


                ' The header line quotes each column caption with any dbname_ removed and puts a
                ' comma after each, so every line ends with a trailing comma. Columns ID and
                ' dbname_date give "ID","date",.
                For j = 0 To ds.Tables(0).Columns.Count - 1
                    str = str & """" & ds.Tables(0).Columns(j).Caption.Replace("dbname_", "") & ""","
                Next
                ' Write writes no line end of its own, so CRLF is added explicitly.
                str = str & vbCrLf
                sw.Write(str)
                str = ""

                ' Each row is written as soon as it is built, so only one line is held in str at a
                ' time.
                frmProg.ProgressBar2.Maximum = ds.Tables(0).Rows.Count
                frmProg.ProgressBar2.Value = 0
                frmProg.Refresh()
                For j = 0 To ds.Tables(0).Rows.Count - 1
                    frmProg.ProgressBar2.Value += 1


                    frmProg.ProgressBar1.Maximum = ds.Tables(0).Columns.Count
                    frmProg.ProgressBar1.Value = 0
                    frmProg.Refresh()
                    For k = 0 To ds.Tables(0).Columns.Count - 1
                        frmProg.ProgressBar1.Value += 1
                        frmProg.Refresh()
                        ' Line breaks in a value (CRLF, or a lone CR or LF) become <br> so each row
                        ' stays on one line; CSVtoDB turns them back into CRLF. An empty table gives
                        ' a file with the header only.
                        str = str & """" & ds.Tables(0).Rows(j).Item(k).ToString.Replace(vbCrLf, "<br>").Replace(vbCr, "<br>").Replace(vbLf, "<br>") & ""","
                    Next
                    str = str & vbCrLf
                    sw.Write(str)
                    str = ""


                Next

                sw.Close()
            Next


            frmProg.Close()

            ' Recurse is True and no filters are given, so the whole bcup\csv folder goes into the
            ' zip at saveFile.
            Dim zipPath As String = IO.Path.Combine(custumFolder, "bcup", "csv")
            Dim fast As New ICSharpCode.SharpZipLib.Zip.FastZip

            'サブディレクトリも含める
            fast.CreateEmptyDirectories = True
            'zipファイルを作る
            fast.CreateZip(saveFile, zipPath, True, Nothing, Nothing)

            ret = True

        Catch ex As Exception
            ' The progress form and any open writer are left as they are when an exception reaches
            ' here.
            Call MsgBox(ex.ToString)
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Replaces the data of every table found in the zip with the rows in its CSV. msgHyouji asks
    ''' for confirmation first. dlgHyouji picks the zip through an open dialog; otherwise
    ''' siteiFileName is used. Returns True only after the transaction commits. A failing connection
    ''' Open is outside the Try and propagates to the caller.
    ''' </summary>
    Public Function CSVtoDB(ByVal msgHyouji As Boolean, ByVal dlgHyouji As Boolean, ByVal siteiFileName As String) As Boolean
        Dim ret As Boolean = False

        Dim savefile As String
        If msgHyouji Then
            If MsgBox("リカバリーすると全てのデータが指定したファイルのデータに置き換わります。実行してよろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.No Then
                Exit Function
            End If
        End If

        If dlgHyouji Then

            Dim SaveFileDialog1 As New OpenFileDialog()
            Dim sExt As String = "ZIP"
            'ファイルの種類を指定する
            SaveFileDialog1.Filter = _
                "(*." & sExt & ")|*." & sExt
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Function
            Else
                If SaveFileDialog1.FileName = "" Then
                    MsgBox("処理を中断します")
                    Return 0
                Else
                    savefile = SaveFileDialog1.FileName
                End If
            End If
        Else
            savefile = siteiFileName
        End If

        Dim Cn As Object
        Select Case DBType
            Case DBTypes.SQLite
                Cn = New SQLite.SQLiteConnection

            Case DBTypes.Access
                Cn = New OleDb.OleDbConnection

            Case Else
                Cn = New SqlClient.SqlConnection
        End Select

        Cn.ConnectionString = pbl_strConnectionString
        Cn.Open()

        Dim tran As Object
        ' The restore runs as one transaction, committed after all tables or rolled
        ' back on any error.
        tran = Cn.BeginTransaction()
        Dim Reader As StreamReader = Nothing


        Dim syori2 As String = ""

        Dim frmProg As frm3Progress = New frm3Progress

        Try

            ' bcup\csv is emptied before extraction, so files left over from an earlier backup or
            ' restore are not imported.
            If Not System.IO.Directory.Exists(IO.Path.Combine(custumFolder, "bcup")) Then
                System.IO.Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup"))
            End If
            If System.IO.Directory.Exists(IO.Path.Combine(custumFolder, "bcup", "csv")) Then
                System.IO.Directory.Delete(IO.Path.Combine(custumFolder, "bcup", "csv"), True)
            End If
            System.IO.Directory.CreateDirectory(IO.Path.Combine(custumFolder, "bcup", "csv"))

            Dim zipPath As String = IO.Path.Combine(custumFolder, "bcup", "csv")
            Dim filePassword As String = ""

            Dim fast As New ICSharpCode.SharpZipLib.Zip.FastZip

            '解凍する
            fast.ExtractZip(savefile, zipPath, filePassword)

            Dim SQLstr As String

            Dim files() As String
            ' Every extracted file is treated as one table. The table name is the file name up to
            ' its first dot, so mst_商品.csv gives mst_商品.
            files = System.IO.Directory.GetFiles(IO.Path.Combine(custumFolder, "bcup", "csv"), "*.*")

            Dim CMD As Object

            Dim i As Integer, j As Integer
            Dim RColumnName() As String
            Dim readStr As String
            Dim Phrase As Integer
            Dim datasplit As clsDataSplit = New clsDataSplit

            Dim columnName As String
            Dim itemVal As String

            Dim okFlg As Boolean

            Dim itemPro() As String

            frmProg.Show()
            frmProg.ProgressBar3.Maximum = UBound(files) + 1
            frmProg.ProgressBar3.Value = 0
            frmProg.Refresh()

            For i = 0 To UBound(files)
                frmProg.ProgressBar3.Value += 1
                frmProg.Label1.Text = (i + 1) & "件目処理中 (全" & (UBound(files) + 1).ToString & "件)"
                frmProg.Refresh()
                Reader = New StreamReader(files(i), System.Text.Encoding.GetEncoding(932))
                itemPro = Strings.Split(files(i), IO.Path.DirectorySeparatorChar)


                itemPro = Strings.Split(itemPro(UBound(itemPro)), ".") '.csv'を分離
                Dim tableName As String = itemPro(0)
                Dim quotedTable As String = QuoteIdentifier(tableName)
                ' IDENTITY_INSERT lets SQL Server accept explicit values for identity columns. On
                ' SQLite and Access the statement fails, okFlg becomes False, and the matching OFF
                ' below is skipped.
                SQLstr = "SET IDENTITY_INSERT " & quotedTable & " ON;"
                Select Case DBType
                    Case DBTypes.SQLite
                        CMD = New SQLite.SQLiteCommand(SQLstr, Cn)
                    Case DBTypes.Access
                        CMD = New OleDb.OleDbCommand(SQLstr, Cn)
                    Case Else
                        CMD = New SqlClient.SqlCommand(SQLstr, Cn)
                End Select
                CMD.Transaction = tran
                Try
                    CMD.ExecuteNonQuery()
                    okFlg = True
                Catch ex As Exception
                    okFlg = False
                End Try
                '削除

                '２．既存データを削除する
                SQLstr = "DELETE FROM " & quotedTable & ";"
                Select Case DBType
                    Case DBTypes.SQLite
                        CMD = New SQLite.SQLiteCommand(SQLstr, Cn)
                    Case DBTypes.Access
                        CMD = New OleDb.OleDbCommand(SQLstr, Cn)
                    Case Else
                        CMD = New SqlClient.SqlCommand(SQLstr, Cn)
                End Select
                CMD.Transaction = tran
                CMD.ExecuteNonQuery()

                readStr = Reader.ReadLine()
                ' The count from GetToken is used as the number of header fields, and TokenStr(j)
                ' as each field. RColumnName gets one spare slot because ReDim takes an upper
                ' bound.
                Phrase = datasplit.GetToken(readStr)

                ReDim RColumnName(Phrase)

                For j = 0 To Phrase - 1
                    RColumnName(j) = datasplit.TokenStr(j)
                Next
                readStr = Reader.ReadLine()

                ' Reading stops at the end of the file or at the first empty line. A data row with
                ' more fields than the header indexes past RColumnName, throws, and rolls back the
                ' whole restore.
                While readStr <> ""
                    Phrase = datasplit.GetToken(readStr)

                    ' Lines that split into one field or fewer are skipped.
                    If Phrase > 1 Then

                        columnName = ""
                        itemVal = ""

                        For j = 0 To Phrase - 1
                            ' Fields with an empty header name, such as one produced by the
                            ' trailing comma DBtoCSV writes, are left out of both the column list
                            ' and the value list, so the two stay aligned.
                            If RColumnName(j) <> "" Then
                                If j > 0 Then
                                    columnName = columnName & ","
                                End If
                                If DBType = DBTypes.Access Then
                                    ' Restores the dbname_ prefix that DBtoCSV strips from
                                    ' captions, but only for these four names and only on Access.
                                    If RColumnName(j) = "Month" Or RColumnName(j) = "date" Or RColumnName(j) = "PassWord" Or RColumnName(j) = "memo" Then
                                        columnName = columnName & QuoteIdentifier("dbname_" & RColumnName(j))
                                    Else
                                        columnName = columnName & QuoteIdentifier(RColumnName(j))
                                    End If

                                Else
                                    columnName = columnName & QuoteIdentifier(RColumnName(j))
                                End If
                            End If

                        Next
                        frmProg.ProgressBar2.Maximum = Phrase
                        frmProg.ProgressBar2.Value = 0
                        frmProg.Refresh()
                        For j = 0 To Phrase - 1
                            frmProg.ProgressBar2.Value += 1
                            frmProg.Refresh()
                            If RColumnName(j) <> "" Then
                                If j > 0 Then
                                    itemVal = itemVal & ","
                                End If
                                ' Every value goes in as a quoted text literal, and the database
                                ' converts it to the column type. <br> becomes CRLF again and
                                ' single quotes are doubled, so O'Neil<br>x becomes 'O''Neil' +
                                ' CRLF + 'x'.
                                itemVal = itemVal & "'" & datasplit.TokenStr(j).Replace("<br>", vbCrLf).Replace("'", "''") & "'"

                            End If

                        Next

                        syori2 = "INSERT INTO " & quotedTable & "(" & columnName & ") VALUES (" & itemVal & ");"

                        Select Case DBType
                            Case DBTypes.SQLite
                                CMD = New SQLite.SQLiteCommand(syori2, Cn)
                            Case DBTypes.Access
                                CMD = New OleDb.OleDbCommand(syori2, Cn)
                            Case Else
                                CMD = New SqlClient.SqlCommand(syori2, Cn)
                        End Select
                        CMD.Transaction = tran
                        CMD.ExecuteNonQuery()
                    End If
                    readStr = Reader.ReadLine()
                End While
                Reader.Close()
                ' SQL Server lets only one table per session have IDENTITY_INSERT on, so it must
                ' be turned off before the next table's ON.
                If okFlg Then
                    SQLstr = "SET IDENTITY_INSERT " & quotedTable & " OFF;"
                    Select Case DBType
                        Case DBTypes.SQLite
                            CMD = New SQLite.SQLiteCommand(SQLstr, Cn)
                        Case DBTypes.Access
                            CMD = New OleDb.OleDbCommand(SQLstr, Cn)
                        Case Else
                            CMD = New SqlClient.SqlCommand(SQLstr, Cn)
                    End Select
                    CMD.Transaction = tran
                    CMD.ExecuteNonQuery()
                End If
            Next


            ' Nothing is committed before this point, so a failure in any table leaves the
            ' database as it was.
            tran.Commit()

            Cn.Close()
            frmProg.Close()
            ret = True
        Catch ex As Exception

            ret = False

            ' Closes the reader for the file being read, so the extracted files are no longer held
            ' open.
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            ' SQL Server may already have rolled the transaction back (e.g. a conversion error).
            Try
                tran.Rollback()
            Catch
            End Try
            Cn.Close()
            frmProg.Close()
        End Try



        Return ret
    End Function

    Friend Function bindValue(ByVal prms As List(Of Object), ByVal value As Object) As String
        ' Appends the value and returns its placeholder. On Access it is the positional ?, so the
        ' order of the values is what matters. Elsewhere it is @p plus the value's index: the
        ' third value added gives @p2. The same list must later go to applyValues.
        prms.Add(value)
        If DBType = DBTypes.Access Then
            Return "?"
        End If
        Return "@p" & (prms.Count - 1).ToString()
    End Function

    ''' <summary>
    ''' Adds a section's own closing day, and its pay day where one is given, to the closing days
    ''' read from data_SectionDate, unless that day is there already.
    ''' </summary>
    Friend Sub addOwnCloseDay(ByVal closeDays As DataTable, ByVal closeDay As Integer, Optional ByVal payDay As Object = Nothing)
        ' The filter text CloseDay = 25 finds an existing entry, and the method exits without
        ' adding a duplicate. The table must have CloseDay and SaralyDay columns.
        If closeDays.Select("CloseDay = " & closeDay.ToString).Length > 0 Then Exit Sub
        Dim row As DataRow = closeDays.NewRow
        row("CloseDay") = closeDay
        ' With no pay day given, SaralyDay keeps the new row's default.
        If payDay IsNot Nothing Then row("SaralyDay") = payDay
        closeDays.Rows.Add(row)
    End Sub

    Friend Sub applyValues(ByVal cmd As Object, ByVal prms As List(Of Object))
        Dim k As Integer
        For k = 0 To prms.Count - 1
            ' Names run @p0 upward in list order, matching the names bindValue returned. OleDb
            ' ignores parameter names and binds by position, so the same order also fits the ?
            ' placeholders used for Access.
            cmd.Parameters.AddWithValue("@p" & k.ToString(), prms(k))
        Next
        ' Clearing the list lets the next statement start again at @p0.
        prms.Clear()
    End Sub

End Module
