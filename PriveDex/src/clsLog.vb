Imports System.IO
Imports System.Text

''' <summary>
''' Appends timestamped lines to one Shift-JIS text file whose folder and name come from a
''' constructor or the two properties; each Add call opens the file in append mode, writes one line
''' and closes it, so no handle is held between calls.
''' </summary>
Public Class clsLog
    Const m_sDefaultOutputPath As String = "C:\"
    Const m_sDefaultFileName As String = "QrGeneral.log"
    Dim m_sFileName As String
    Dim m_sOutputPath As String

    Public Property sFileName() As String
        Get
            Return m_sFileName
        End Get
        Set(ByVal Value As String)
            m_sFileName = Value
        End Set
    End Property

    Public Property sOutputPath() As String
        Get
            Return m_sOutputPath
        End Get
        Set(ByVal Value As String)
            m_sOutputPath = Value
        End Set
    End Property

    Public Sub New()

        m_sOutputPath = m_sDefaultOutputPath
        m_sFileName = m_sDefaultFileName

    End Sub

    Public Sub New(ByVal sOutputPath As String, ByVal sFileName As String)

        m_sOutputPath = sOutputPath
        m_sFileName = sFileName

    End Sub

    ''' <summary>
    ''' ログの行を追加する。
    ''' </summary>
    ''' <param name="sAddText">ログの中身</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal sAddText As String)

        Dim sw As StreamWriter

        ' Folder and name are joined with a backslash, so the default "C:\" gives
        ' "C:\\QrGeneral.log"; any exception is swallowed and the line is lost.
        Try
            'テキストファイルを開く
            sw = New StreamWriter(m_sOutputPath & "\" & m_sFileName, True, Encoding.GetEncoding("shift-jis"))
            '(書き込むテキスト = 現在の時間 + " " + テキスト)
            sw.WriteLine(Now.ToString("[yyyy-MM-dd HH:mm:ss]") & " " & sAddText)
            'ファイルを閉じる
            sw.Close()
        Catch ex As Exception
        End Try

    End Sub

End Class
