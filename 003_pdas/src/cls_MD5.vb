' Hashes a string's UTF-8 bytes with MD5 and returns the 16-byte digest as Base64 text (24
' characters). Backslash, slash and colon are each replaced by "0" so the text can be used in a
' file name. Any failure is logged through lex and returns Nothing.
Imports System.Security.Cryptography
Imports System.Text

Public Class cls_MD5
    Public Function _get_MD5fromString(ByVal s_Data As String) As String
        Try
            Dim data() As Byte
            Dim result() As Byte

            Dim enc As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
            data = enc.GetBytes(s_Data)

            Dim md5 As New MD5CryptoServiceProvider

            result = md5.ComputeHash(data)
            Return _normalize_MD5_for_FS(Convert.ToBase64String(result))
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function

    Private Function _normalize_MD5_for_FS(ByVal s_MD5 As String) As String
        Dim s_NMD5 As String = s_MD5
        s_NMD5 = s_NMD5.Replace("\", "0")
        s_NMD5 = s_NMD5.Replace("/", "0")
        s_NMD5 = s_NMD5.Replace(":", "0")
        Return s_NMD5
    End Function
End Class
