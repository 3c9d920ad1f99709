Imports System
Imports System.Xml

''' <summary>
''' GetInformation reads the XML document at pbl_strXmlResource once and copies the text of known
''' elements into the public fields, which callers read afterwards.
''' </summary>
Public Class clsRdf
    Public pbl_strXmlResource As String         ' インフォメーションのＵＲＬ
    Public pbl_strInformationDescription As String      ' タイトルリスト
    Public pbl_strInformationSubject As String          ' サブジェクト
    Public pbl_dttInformationDate As DateTime           ' インフォメーションの日付
    Public pbl_strNewestVersionLink As String           ' 最新バージョンのリンク
    Public pbl_dblNewestVersionNumber As Double         ' 最新バージョンのナンバー
    ''' <summary>
    ''' Both arrays have ten slots, indexes 0 to 9, filled from elements numbered 1 to 10. A slot
    ''' with no matching element keeps its earlier value, which starts as Nothing.
    ''' </summary>
    Public pbl_strAdditionalFilesLink(9) As String      ' 追加ファイルのリンク
    Public pbl_strAdditionalFilesLocal(9) As String     ' 追加ファイルのローカルパス


    Public Sub New()

        ' Set only here, so a caller can assign a different URL or path before calling
        ' GetInformation.
        pbl_strXmlResource = pbl_strInfoHost + "/" + pbl_strInfoXmlFileName

    End Sub

    ''' <summary>
    ''' Returns 1 when the whole document is read, and -1 when anything throws, such as a failed
    ''' download, bad XML or a failed date or number conversion. Fields set before the failure keep
    ''' their new values.
    ''' </summary>
    Public Function GetInformation() As Short

        Dim xmlInfo As XmlTextReader = Nothing
        ' Assigning to the function name sets the result returned when the Try block ends without
        ' an exception.
        GetInformation = 1

        Try
            xmlInfo = New XmlTextReader(pbl_strXmlResource)
            ' With Ignore, a DOCTYPE declaration in the document is skipped rather than processed.
            xmlInfo.DtdProcessing = DtdProcessing.Ignore
            Do While xmlInfo.Read()
                Select Case xmlInfo.NodeType()
                    ' Only element start tags are matched, and the name comparison is
                    ' case-sensitive, so "Description" matches no case.
                    Case Xml.XmlNodeType.Element

                        Dim varXmlName As String
                        varXmlName = xmlInfo.Name

                        Select Case varXmlName
                            Case "description"
                                ' Read moves to the node after the start tag. For text-only
                                ' content that is the text node, whose Value is the text. If the
                                ' next node is a child element, Value is empty and the loop's next
                                ' Read goes past that child, so it is never matched.
                                xmlInfo.Read()
                                pbl_strInformationDescription = xmlInfo.Value()
                            Case "subject"
                                xmlInfo.Read()
                                pbl_strInformationSubject = xmlInfo.Value()
                            Case "date"
                                xmlInfo.Read()
                                ' Empty text keeps the earlier date. Other text is parsed with the
                                ' current culture, and text it cannot parse throws, which makes
                                ' the function return -1.
                                If xmlInfo.Value() <> "" Then pbl_dttInformationDate = Convert.ToDateTime(xmlInfo.Value())
                            Case "newestversionlink"
                                xmlInfo.Read()
                                pbl_strNewestVersionLink = xmlInfo.Value()
                            Case "newestversionnumber"
                                xmlInfo.Read()
                                ' Parsed with the current culture's number format, so the decimal
                                ' separator in the text must match that culture.
                                If xmlInfo.Value() <> "" Then pbl_dblNewestVersionNumber = Convert.ToDouble(xmlInfo.Value())
                            ' Element N fills slot N-1. For example, additionalfiles10 goes to
                            ' index 9.
                            Case "additionalfiles1"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(0) = xmlInfo.Value()
                            ' Each local path shares its index with the link of the same number.
                            Case "additionalfileslocal1"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(0) = xmlInfo.Value()
                            Case "additionalfiles2"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(1) = xmlInfo.Value()
                            Case "additionalfileslocal2"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(1) = xmlInfo.Value()
                            Case "additionalfiles3"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(2) = xmlInfo.Value()
                            Case "additionalfileslocal3"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(2) = xmlInfo.Value()
                            Case "additionalfiles4"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(3) = xmlInfo.Value()
                            Case "additionalfileslocal4"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(3) = xmlInfo.Value()
                            Case "additionalfiles5"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(4) = xmlInfo.Value()
                            Case "additionalfileslocal5"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(4) = xmlInfo.Value()
                            Case "additionalfiles6"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(5) = xmlInfo.Value()
                            Case "additionalfileslocal6"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(5) = xmlInfo.Value()
                            Case "additionalfiles7"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(6) = xmlInfo.Value()
                            Case "additionalfileslocal7"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(6) = xmlInfo.Value()
                            Case "additionalfiles8"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(7) = xmlInfo.Value()
                            Case "additionalfileslocal8"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(7) = xmlInfo.Value()
                            Case "additionalfiles9"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(8) = xmlInfo.Value()
                            Case "additionalfileslocal9"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(8) = xmlInfo.Value()
                            Case "additionalfiles10"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLink(9) = xmlInfo.Value()
                            Case "additionalfileslocal10"
                                xmlInfo.Read()
                                pbl_strAdditionalFilesLocal(9) = xmlInfo.Value()
                        End Select

                End Select
            Loop
        Catch ex As Exception
            ' Returning from Catch still runs Finally, so the reader is closed on failure too.
            Return -1
        Finally
            ' xmlInfo is still Nothing if the constructor threw.
            If xmlInfo IsNot Nothing Then xmlInfo.Close()
        End Try

    End Function


End Class
