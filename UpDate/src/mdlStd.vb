' Shared state and helpers for the updater: the application directory, fixed program names, and
' the settings read from upInfo.ini beside the executable. LoadInfoIniFile fills the host, XML
' file name and download values that clsRdf and other code read, and GetProcessesByName extends
' the framework lookup so the startup checks also work under Mono.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO

Module mdlStd
#Region "宣言"
    ''' <summary>
    ''' Module fields initialize in declaration order, so this value exists before
    ''' pbl_strInfoIniFilePath below combines it.
    ''' </summary>
    Public pbl_strAppPath As String = GetAppPath()
    Public pbl_strAppNameDefault As String = "PriveDex"

    Public pbl_clsErr As New clsError

    Public pbl_strQrEventFileName As String = "PriveDex.exe"
    Public pbl_strQrEventFilePath As String
    Public pbl_strQrEventAppPath As String

    Public pbl_strInfoIniFilePath As String = Path.Combine(pbl_strAppPath, "upInfo.ini")
    Public pbl_strInfoHost As String
    Public pbl_strInfoXmlFileName As String
    Public dldFolder As String
    Public LzhAddr As String

    Public pbl_strLogOutputPath As String
    Public pbl_strLogFileName As String = "Update.log"
#End Region

#Region "プロシージャ"
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias _
       "GetPrivateProfileStringA" ( _
     ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, _
     ByVal lpDefault As String, _
     ByVal lpReturnedString As StringBuilder, _
     ByVal nSize As UInt32, _
     ByVal lpFileName As String) As UInt32

    ''' <summary>
    ''' If the location cannot be read, a message is shown and the function returns Nothing.
    ''' </summary>
    Public Function GetAppPath() As String
        Try
            Dim a_FileInfo As New FileInfo(Assembly.GetExecutingAssembly.Location)
            GetAppPath = a_FileInfo.DirectoryName
        Catch excp As Exception
            MessageBox.Show(excp.Message, pbl_clsErr.MessageError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Process.GetProcessesByName. Under Mono another managed program is named after the runtime
    ''' (mono-sgen), not after its .exe, so there the runtime's processes that loaded that .exe are
    ''' added.
    ''' </summary>
    Public Function GetProcessesByName(ByVal val_strName As String) As Process()
        Dim a_lstProc As New List(Of Process)(Process.GetProcessesByName(val_strName))
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            ' Under Mono the current main module is the runtime itself, so this lists every
            ' runtime process; one whose modules include the named .exe, compared
            ' case-insensitively, is added.
            For Each a_Proc As Process In Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Process.GetCurrentProcess.MainModule.FileName))
                Try
                    For Each a_Module As ProcessModule In a_Proc.Modules
                        If String.Compare(a_Module.ModuleName, val_strName & ".exe", True) = 0 Then
                            a_lstProc.Add(a_Proc)
                            Exit For
                        End If
                    Next
                Catch excp As Exception
                End Try
            Next
        End If
        Return a_lstProc.ToArray
    End Function

    ''' <summary>
    ''' Returns 1 after reading the four keys of section General and -1 if the file is missing or a
    ''' call throws; absent keys become empty strings.
    ''' </summary>
    Public Function LoadInfoIniFile() As Int16
        Dim a_intReturn As Int16 = -1
        Try
            ' Reused for every key, each call overwriting its contents; values longer than the
            ' buffer are cut short by the API.
            Dim a_sbReturn As New StringBuilder(512)

            '初期設定ファイルがあるか
            If Not File.Exists(pbl_strInfoIniFilePath) Then
                Return a_intReturn
            End If

            'Host 取得
            GetPrivateProfileString("General", "InformationHost", "", a_sbReturn, Convert.ToUInt32(a_sbReturn.Capacity), pbl_strInfoIniFilePath)
            pbl_strInfoHost = a_sbReturn.ToString
            'XML ファイル名
            GetPrivateProfileString("General", "InformationXmlFileName", "", a_sbReturn, Convert.ToUInt32(a_sbReturn.Capacity), pbl_strInfoIniFilePath)
            pbl_strInfoXmlFileName = a_sbReturn.ToString
            'ダウンロード
            GetPrivateProfileString("General", "dldFolder", "", a_sbReturn, Convert.ToUInt32(a_sbReturn.Capacity), pbl_strInfoIniFilePath)
            dldFolder = a_sbReturn.ToString
            'LZH ファイル名
            GetPrivateProfileString("General", "LzhAddr", "", a_sbReturn, Convert.ToUInt32(a_sbReturn.Capacity), pbl_strInfoIniFilePath)
            ' Joined with no separator, so dldFolder "dl/" and key "a.lzh" give "dl/a.lzh";
            ' dldFolder needs its own trailing separator.
            LzhAddr = dldFolder + a_sbReturn.ToString

            Return 1
        Catch excp As Exception
            Return a_intReturn
        End Try
    End Function
#End Region
End Module
