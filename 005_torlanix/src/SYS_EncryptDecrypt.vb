Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Module SYS_EncryptDecrypt
    ''' <summary>
    ''' Initialization vector shared by EncryptDES and DecryptDES; both must use the same bytes for
    ''' a round trip to succeed.
    ''' </summary>
    Public Keys() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}

    '加密解密密钥（自己可以进行相应的更改）
    Public Pass_Keys As String = "CHANGEME"

    ''' <summary>
    ''' DES加密法
    ''' </summary>
    Public Function EncryptDES(ByVal encryptString As String, _
        ByVal encryptKey As String) As String
        Try
            ' Only the first eight characters form the key, and their UTF-8 bytes must total
            ' exactly eight as DES requires. A shorter key makes Substring throw, and the Catch
            ' then returns the plain input.
            Dim sKey() As Byte = Text.Encoding.UTF8. _
                GetBytes(encryptKey.Substring(0, 8))
            Dim sIV() As Byte = Keys
            Dim inputBy() As Byte = _
                Text.Encoding.UTF8.GetBytes(encryptString)
            Dim des As New DESCryptoServiceProvider
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(sKey, sIV), _
                CryptoStreamMode.Write)
            cs.Write(inputBy, 0, inputBy.Length)
            cs.FlushFinalBlock()
            ' With the default CBC mode and PKCS7 padding, a 5-byte input pads to 8 bytes, giving
            ' 12 Base64 characters. An 8-byte input gains a full padding block to 16 bytes, giving
            ' 24 characters.
            Return System.Convert.ToBase64String(ms.ToArray)
        Catch
            ' On any failure the caller gets its input back unchanged, so a result equal to the
            ' input does not prove encryption happened.
            Return encryptString
        End Try
    End Function

    ''' <summary>
    ''' DES解密法
    ''' </summary>
    Public Function DecryptDES(ByVal decryptString As String, _
        ByVal decryptKey As String) As String
        Try
            ' Unlike EncryptDES, the whole key is used, so a key whose UTF-8 form is not exactly
            ' eight bytes fails and the input is returned.
            Dim sKey() As Byte = Text.Encoding.UTF8.GetBytes(decryptKey)
            Dim sIV() As Byte = Keys
            Dim inputBy() As Byte = _
                System.Convert.FromBase64String(decryptString)
            Dim des As New DESCryptoServiceProvider
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(sKey, sIV), _
                CryptoStreamMode.Write)
            cs.Write(inputBy, 0, inputBy.Length)
            cs.FlushFinalBlock()
            Return Text.Encoding.UTF8.GetString(ms.ToArray)
        Catch
            ' Also reached for text that is not Base64, or for a key that does not match and so
            ' breaks the padding check.
            Return decryptString
        End Try
    End Function

    ''' <summary>
    ''' Hashes the text's bytes in Encoding.Default, the machine's ANSI code page, so non-ASCII
    ''' input can hash differently on machines with different code pages. The result is always 32
    ''' lowercase hex characters: 16 bytes, two each.
    ''' </summary>
    Public Function getMd5Hash(ByVal input As String) As String
        '创建MyMD5实例
        Dim md5Hasher As MD5 = MD5.Create()
        ' 将输入字符串转换成字节数组并计算哈希数据  
        Dim data As Byte() = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input))

        '  创建新的Stringbuilder(可变字符串)收集字节，并创建字符串   
        Dim sBuilder As New StringBuilder()
        ' Loop through each byte of the hashed data   
        ' and format each one as a hexadecimal string.   
        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i
        '返回十六进制小写字符串
        Return sBuilder.ToString()
    End Function

    ' Verify a hash against a string.   
    Public Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
        '将每个输入字符串哈希。
        Dim hashOfInput As String = getMd5Hash(input)
        ' 创建字符串比较的StringComparer。   
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase
        '检查散列是否相等。   
        If 0 = comparer.Compare(hashOfInput, hash) Then
            ' The comparison ignores case, so an uppercase stored hash also matches.
            Return True
        Else
            Return False
        End If
    End Function
End Module
