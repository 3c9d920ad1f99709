Imports System.Security.Cryptography
Imports System.IO

''' <summary>
''' データ暗号化用のクラス
''' </summary>
''' <remarks></remarks>
Public Class clsEncode

    ' EncodeByDES and DecodeByDES share this key and IV, made once for the program run.
    Private Shared ReadOnly desKey As New System.Security.Cryptography.TripleDESCryptoServiceProvider()

    ''' <summary>
    ''' 文字列をFTP形式に変換付(ASCII形式 + 引き算）
    ''' </summary>
    ''' <param name="val_strObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Encode4Ftp(ByVal val_strObj As String) As String

        Dim l_strStrData As String = "" '一時格納用
        Dim l_strReturnData As String = ""
        Dim l_bByteData As Byte '一時格納用
        Dim l_sringBuilder As New System.Text.StringBuilder()

        If val_strObj = "" Then
            Return l_strReturnData
        End If

        Try
            Dim bytes() As Byte = System.Text.Encoding.GetEncoding(51932).GetBytes(val_strObj)
            For Each l_bByteData In bytes
                'VBの16進数はスライドをしないので融通が利かない
                l_sringBuilder.Append(l_bByteData.ToString("X"))

            Next
            l_strReturnData = Encode4MailAddr(l_sringBuilder.ToString().ToLower)

        Catch ex As Exception
            MessageBox.Show("データの取得に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return l_strReturnData
    End Function

    ''' <summary>
    ''' 文字列をFTP形式に変換付(ASCII形式 + 引き算）
    ''' </summary>
    ''' <param name="val_strMailAddr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Encode4MailAddr(ByVal val_strMailAddr As String) As String

        Dim l_nCount As Integer 'ループ用カウンタ
        Dim l_cStrData As Char '一時格納用
        Dim l_nStrData As Integer '一時格納用
        Dim l_strReturnData As String = ""

        If val_strMailAddr = "" Then
            Return l_strReturnData
        End If

        Try

            For l_nCount = 1 To val_strMailAddr.Length

                'データバッファクリア
                l_nStrData = 0

                l_cStrData = Convert.ToChar(Mid(val_strMailAddr, l_nCount, 1))
                l_nStrData = Asc(l_cStrData) - 1
                l_strReturnData = l_strReturnData & Chr(l_nStrData)
            Next l_nCount

        Catch ex As Exception
            MessageBox.Show("データの取得に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return l_strReturnData
    End Function

    ''' <summary>
    ''' ハッシュ計算用暗号化 MD5
    ''' </summary>
    ''' <param name="val_strObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EncodeByMD5(ByVal val_strObj As String) As String

        ' MD5オブジェクトの作成
        Dim md5 As New MD5CryptoServiceProvider()
        Dim bytes As Byte() = md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(val_strObj))
        Dim stringBuilder As New System.Text.StringBuilder()

        If val_strObj = "" Then
            Return ""
        End If

        For Each b As Byte In bytes
            '各バイトを 16 進数の 2 文字の文字列に変換
            stringBuilder.Append(b.ToString("x2"))
        Next

        Return stringBuilder.ToString

    End Function

    ''' <summary>
    ''' 文字列をDES形式に変換
    ''' </summary>
    ''' <param name="val_strObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EncodeByDES(ByVal val_strObj As String) As String

        'TripleDESオブジェクトの作成
        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        '共有キーと初期化ベクタをdesKeyから取り出す
        'Key変数とIV変数は、暗号化と復号化で必ず同じでなければならない
        Dim key As Byte() = desKey.Key
        Dim iv As Byte() = desKey.IV
        Dim buf As Byte() = System.Text.Encoding.Unicode.GetBytes(val_strObj)
        'MemoryStreamオブジェクトの作成
        Dim ms As New System.IO.MemoryStream()
        'CryptoStreamオブジェクトの作成
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(key, iv), System.Security.Cryptography.CryptoStreamMode.Write)
        'CryptoStreamに書き込む
        cs.Write(buf, 0, buf.Length)
        cs.Close()
        Dim encrypted As Byte() = ms.ToArray()
        ms.Close()
        '暗号化されたデータをBase64の文字列に変換して返す
        Return Convert.ToBase64String(encrypted)

    End Function

    ''' <summary>
    ''' 文字列をDES形式から復号
    ''' </summary>
    ''' <param name="val_strObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DecodeByDES(ByVal val_strObj As String) As String

        'TripleDESオブジェクトの作成
        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        '共有キーと初期化ベクタをdesKeyから取り出す
        'Key変数とIV変数は、暗号化と復号化で必ず同じでなければならない
        Dim key As Byte() = desKey.Key
        Dim iv As Byte() = desKey.IV
        Dim buf As Byte() = Convert.FromBase64String(val_strObj)
        'MemoryStreamオブジェクトの作成
        Dim ms As New System.IO.MemoryStream()
        'CryptoStreamオブジェクトの作成
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(key, iv), System.Security.Cryptography.CryptoStreamMode.Write)
        'CryptoStreamに書き込む
        cs.Write(buf, 0, buf.Length)
        cs.Close()
        Dim decrypted As Byte() = ms.ToArray()
        ms.Close()
        '復号されたデータを文字列に変換して返す
        Return System.Text.Encoding.Unicode.GetString(decrypted)

    End Function

    ''' <summary>
    ''' 文字列を暗号化する
    ''' </summary>
    ''' <param name="str">The unencrypted string</param>
    ''' <param name="key">The encryption key</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EncryptString(ByVal str As String, ByVal key As String) As String
        ' Convert the strings into byte arrays. 
        Dim unencBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(str)

        ' Create a new DESCryptoServiceProvider to 
        ' do the encryption for us. 
        Dim des As New DESCryptoServiceProvider()

        ' Create a key and initialization vector from 
        ' key. 
        Dim keyBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(keyBytes, des.Key.Length)
        des.IV = ResizeBytesArray(keyBytes, des.IV.Length)

        ' Use a MemoryStream to hold the encrypted data. 
        Dim memStream As New MemoryStream()

        ' Create a ICryptoTransform that can be used for 
        ' encryption. 
        Dim encryptor As ICryptoTransform = des.CreateEncryptor()

        ' Create a CryptoStream that uses the encryptor 
        ' and the encrypted data MemoryStream. 
        Dim encStream As New CryptoStream(memStream, encryptor, CryptoStreamMode.Write)

        ' Encrypt the string. 
        encStream.Write(unencBytes, 0, unencBytes.Length)
        encStream.FlushFinalBlock()

        Dim encBytes As Byte() = memStream.ToArray()
        encStream.Close()
        memStream.Close()

        'base64に文字コードをエンコーディングして返す
        Return Convert.ToBase64String(encBytes)

    End Function

    ''' <summary>
    ''' 暗号化文字列をユニコードに戻す
    ''' </summary>
    ''' <param name="str">The encrypted string.</param>
    ''' <param name="key">The encryption key, which must match the key used to create the encrypted string.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DecryptString(ByVal str As String, ByVal key As String) As String
        ' Create a new DESCryptoServiceProvider to 
        ' do the decryption for us. 
        Dim des As New DESCryptoServiceProvider()

        ' Create a key and initialization vector from 
        ' key. 
        Dim keyBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(keyBytes, des.Key.Length)
        des.IV = ResizeBytesArray(keyBytes, des.IV.Length)

        ' Convert the string into a byte array. 
        Dim encBytes As Byte() = Convert.FromBase64String(str)

        ' Create a CryptoStream that uses the decryptor 
        ' and the encrypted data MemoryStream. 
        Dim memStream As New MemoryStream(encBytes)

        ' Create a ICryptoTransform that can be used for 
        ' decryption. 
        Dim decryptor As ICryptoTransform = des.CreateDecryptor()
        Dim decStream As New CryptoStream(memStream, decryptor, CryptoStreamMode.Read)

        ' Decrypt the string. Use a StreamReader to read 
        '  the bytes as a string. 
        Dim sr As New StreamReader(decStream, System.Text.Encoding.UTF8)
        Dim str2 As String = sr.ReadToEnd()
        sr.Close()
        decStream.Close()
        memStream.Close()
        Return str2

    End Function

    Private Shared Function ResizeBytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        Dim newArray As Byte() = New Byte(newSize - 1) {}
        Dim j As Integer
        If bytes.Length <= newSize Then
            ' The bytes will fit into the new array as-is 
            For i As Integer = 0 To bytes.Length - 1
                newArray(i) = bytes(i)
            Next i
        Else
            ' Keep shifting the new array index down and incrementing it 
            j = 0
            For i As Integer = newSize To bytes.Length - 1
                newArray(j) = CByte((CInt(newArray(j)) Xor CInt(bytes(i))))
                j += 1
                If j >= newArray.Length Then
                    j = 0
                End If
            Next i
        End If
        Return newArray
    End Function
End Class
