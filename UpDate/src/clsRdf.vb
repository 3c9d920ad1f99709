' Fetches an update-information XML document and copies chosen element texts into public fields
' for other code to read. The constructor fixes the source from the module values pbl_strInfoHost
' and pbl_strInfoXmlFileName, so LoadInfoIniFile must fill those before an instance is created.
' GetInformation then streams the whole document once, matching element names and taking the node
' that follows each match. It returns 1 after reading to the end and -1 if anything throws, and
' fields already set stay in place.
Imports System.Xml

Public Class clsRdf
#Region "宣言"
    Public pbl_strXmlResource As String '取得対象 URL
    Public pbl_strInformationDescription As String '要約
    Public pbl_strInformationSubject As String '件名
    Public pbl_dttInformationDate As Date '日付
    Public pbl_strNewestVersionLink As String '最新版ダウンロードアドレス
    Public pbl_dblNewestVersionNumber As Double '最新版バージョン
    ''' <summary>
    ''' Both arrays hold ten slots, indexes 0 to 9, filled from elements numbered 1 to 10.
    ''' </summary>
    Public pbl_strAdditionalFilesLink(9) As String '追加ファイル
    Public pbl_strAdditionalFilesLocal(9) As String '追加ファイルローカル名
#End Region

#Region "コンストラクタ"
    Public Sub New()
        ' Read once here, so changing the module values later does not affect an existing
        ' instance.
        Me.pbl_strXmlResource = pbl_strInfoHost & "/" & pbl_strInfoXmlFileName
    End Sub
#End Region

#Region "プロシージャ"
    ''' <summary>
    ''' Fields whose element is absent keep their previous values, so a second call on the same
    ''' instance can mix old and new data.
    ''' </summary>
    Public Function GetInformation() As Int16
        Try
            '取得対象を順次読み込み
            Using a_Reader As New XmlTextReader(Me.pbl_strXmlResource)
            ' A document carrying a DOCTYPE makes Read throw, which ends in the -1 return.
            a_Reader.ProhibitDtd = True
            Dim a_Type As XmlNodeType
            While a_Reader.Read
                a_Type = a_Reader.NodeType
                If a_Type = XmlNodeType.Element Then
                    ' Name is the qualified name and the match is case-sensitive, so a prefixed or
                    ' differently cased element is ignored; matches are taken at any depth, and a
                    ' later duplicate overwrites an earlier one.
                    Select Case a_Reader.Name
                        Case "description" '要約
                            ' Steps onto the node after the start tag, normally its text; for an
                            ' empty element this is whatever follows, so Value may be blank or not
                            ' belong to this element.
                            a_Reader.Read()
                            Me.pbl_strInformationDescription = a_Reader.Value
                        Case "subject" '件名
                            a_Reader.Read()
                            Me.pbl_strInformationSubject = a_Reader.Value
                        Case "date" '日付
                            a_Reader.Read()
                            ' The blank test skips only empty text; text that is not a date under
                            ' the current culture makes ToDateTime throw, giving -1.
                            If Not a_Reader.Value = "" Then
                                Me.pbl_dttInformationDate = Convert.ToDateTime(a_Reader.Value)
                            End If
                        Case "newestversionlink" '最新版ダウンロードアドレス
                            a_Reader.Read()
                            Me.pbl_strNewestVersionLink = a_Reader.Value
                        Case "newestversionnumber" '最新版バージョン
                            a_Reader.Read()
                            If Not a_Reader.Value = "" Then
                                ' Parsing follows the current culture's decimal and group
                                ' separators.
                                Me.pbl_dblNewestVersionNumber = Convert.ToDouble(a_Reader.Value)
                            End If
                        ' Element number n lands at index n - 1, so additionalfiles3 fills slot 2;
                        ' a link and the local name with the same number share an index.
                        Case "additionalfiles1" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(0) = a_Reader.Value
                        Case "additionalfileslocal1" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(0) = a_Reader.Value
                        Case "additionalfiles2" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(1) = a_Reader.Value
                        Case "additionalfileslocal2" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(1) = a_Reader.Value
                        Case "additionalfiles3" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(2) = a_Reader.Value
                        Case "additionalfileslocal3" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(2) = a_Reader.Value
                        Case "additionalfiles4" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(3) = a_Reader.Value
                        Case "additionalfileslocal4" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(3) = a_Reader.Value
                        Case "additionalfiles5" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(4) = a_Reader.Value
                        Case "additionalfileslocal5" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(4) = a_Reader.Value
                        Case "additionalfiles6" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(5) = a_Reader.Value
                        Case "additionalfileslocal6" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(5) = a_Reader.Value
                        Case "additionalfiles7" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(6) = a_Reader.Value
                        Case "additionalfileslocal7" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(6) = a_Reader.Value
                        Case "additionalfiles8" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(7) = a_Reader.Value
                        Case "additionalfileslocal8" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(7) = a_Reader.Value
                        Case "additionalfiles9" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(8) = a_Reader.Value
                        Case "additionalfileslocal9" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(8) = a_Reader.Value
                        Case "additionalfiles10" '追加ファイル
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLink(9) = a_Reader.Value
                        Case "additionalfileslocal10" '追加ファイルローカルファイル名
                            a_Reader.Read()
                            Me.pbl_strAdditionalFilesLocal(9) = a_Reader.Value
                    End Select
                End If
            End While
            End Using
            ' Reached only after the reader has consumed the whole document.
            Return 1
        Catch excp As Exception
            ' Any failure, whether fetching, malformed XML or a conversion, collapses into -1 with
            ' no detail kept.
            Return -1
        End Try
    End Function
#End Region
End Class
