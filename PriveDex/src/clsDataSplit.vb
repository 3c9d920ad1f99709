''' <summary>
''' Splits one comma-separated line into TokenStr, and returns the count that is also kept in
''' TokenSuu. Leading spaces are trimmed, and a comma is appended so that the last field ends like
''' the others. A field opening with a quote runs to the next quote-comma pair, and commas are then
''' removed from every token. For example, a,"b,c",d gives a, bc and d, while an empty line gives 0.
''' </summary>
Public Class clsDataSplit
    Public TokenSuu As Integer
    Public TokenStr() As String

    Public Function GetToken(ByVal motoStr As String) As Integer
        '戻り値はトークン数（引数が空の場合0）
        TokenSuu = 0
        ReDim TokenStr(0)
        motoStr = motoStr.TrimStart()
        motoStr += ","

        If Len(motoStr) > 1 Then
            While Len(motoStr) > 0

                If Mid(motoStr, 1, 1) = """" Then
                    Try
                        TokenStr(TokenSuu) = Mid(motoStr, 2, (InStr(motoStr, """,") - 2))
                        motoStr = Mid(motoStr, InStr(motoStr, """,") + 2)
                    Catch ex As Exception
                        TokenStr(TokenSuu) = Mid(motoStr, 2)
                        motoStr = ""
                    End Try

                Else
                    Try
                        TokenStr(TokenSuu) = Mid(motoStr, 1, InStr(motoStr, ",") - 1)
                        motoStr = Mid(motoStr, InStr(motoStr, ",") + 1)
                    Catch ex As Exception
                        motoStr = ""
                    End Try
                End If
                TokenStr(TokenSuu) = TokenStr(TokenSuu).Replace(",", "")
                TokenSuu += 1
                ReDim Preserve TokenStr(TokenSuu)
            End While
        End If
        GetToken = TokenSuu

    End Function

End Class
