Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.DateAndTime
Imports System.IO
Imports System.Security.AccessControl
Imports System.Text

''' <summary>
''' ログに関するタスク
''' </summary>
''' <remarks></remarks>
Public Class clsLog

    'ログを書き込み専用として開く、ファイルが存在しない場合は新規作成する場所
    '（Add(sAddText)で書き込みを行っている。）

#Region "変数"
    ''' <summary>
    ''' The parameterless constructor uses these defaults, so the log goes to the root of drive C as
    ''' QrGeneral.log.
    ''' </summary>
    Private Const m_sDefaultOutputPath As String = "C:\"       'デフォルトの出力フォルダ
    Private Const m_sDefaultFileName As String = "QrGeneral.log"                 'デフォルトのファイル名
    Private m_sFileName As String         '出力ファイル名
    Private m_sOutputPath As String       '出力フォルダ
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' 出力ファイル名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property sFileName() As String
        Get
            Return m_sFileName
        End Get
        Set(ByVal Value As String)
            m_sFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' 出力フォルダ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property sOutputPath() As String
        Get
            Return m_sOutputPath
        End Get
        Set(ByVal Value As String)
            m_sOutputPath = Value
        End Set
    End Property
#End Region

#Region "コンストラクタ"
    Public Sub New()
        'Default
        m_sOutputPath = m_sDefaultOutputPath
        m_sFileName = m_sDefaultFileName
    End Sub

    ''' <summary>
    ''' The path and name are stored as given, without checks; an invalid folder only shows up
    ''' later, silently, when Add fails.
    ''' </summary>
    Public Sub New(ByVal sOutputPath As String, ByVal sFileName As String)
        Me.m_sOutputPath = sOutputPath
        Me.m_sFileName = sFileName
    End Sub
#End Region

#Region "メソッド"
    '追加（ファイルが無ければ作成して追加なければ更新）
    '書き込みの場所
    Public Sub Add(ByVal sAddText As String)
        Dim objStream As StreamWriter
        ' Each entry is one line: the current local time as [yyyy-MM-dd HH:mm:ss], a space, then
        ' the given text.
        Try
            'ファイルを書き込み用に開く
            objStream = New StreamWriter(Path.Combine(m_sOutputPath, m_sFileName), True, System.Text.Encoding.GetEncoding("shift-jis"))

            'ログの書き込み

            objStream.WriteLine(Now.ToString("[yyyy-MM-dd HH:mm:ss]") & " " & sAddText)

            '閉じる
            objStream.Close()

        Catch ex As Exception
            ' Any failure, such as a missing folder or denied access, is swallowed, so logging
            ' never raises an error to the caller and the entry is lost.
            Return
        End Try

    End Sub


#End Region

End Class
