Imports System.Security.Cryptography
Public Class cls_MD5


    Function _get_MD5fromString(ByVal s_Data As String) As String

        Try
            'Convert the string into a byte array
            'Typically you will need to worry about the encoding issues
            'But here I don't.  
            Dim ue As New System.Text.UTF8Encoding()
            ' Hashing the UTF-8 bytes means the same text always gives the same name.
            Dim ByteSourceText() As Byte = ue.GetBytes(s_Data)

            'Create an instance of the MD5 hashing object
            Dim Md5 As New MD5CryptoServiceProvider

            'Call the ComputeHash method passing a byte array
            'and assigning the result to a byte array
            Dim ByteHash() As Byte = Md5.ComputeHash(ByteSourceText)

            'Return the result of the computation
            'using the ToBase64String method to convert the
            'byte array to a formatted string.
            'PLEASE NOTE!  calculated MD5 contains symbols, that are FORBIDDEN in FILE SYSTEMS,
            'and I can not use MD5 for filename. As I have to normalaize it, I'll swap them to '0'.

            ' A 16-byte hash becomes 24 Base64 characters. After the swap to "0", the name cannot
            ' be turned back into the hash.
            Return _normalize_MD5_for_FS(System.Convert.ToBase64String(ByteHash))

        Catch ex As Exception
            lex(ex, "")
            ' Callers get Nothing on failure.
            Return Nothing
        End Try
        
    End Function


    Private Function _normalize_MD5_for_FS(s_MD5 As String) As String

        Dim s_ret As String = s_MD5
        s_ret = s_ret.Replace("\", "0")
        s_ret = s_ret.Replace("/", "0")
        s_ret = s_ret.Replace(":", "0")

        Return s_ret

    End Function

End Class
