Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Hashes a string's UTF-8 bytes with MD5 and returns the digest as Base64, with path separator
''' characters turned into '0' so the result can be used as a file name.
''' </summary>
Public Class cls_MD5

    Public Function _get_MD5fromString(ByVal s_Data As String) As String

        Try
            Dim encoding As New UTF8Encoding()
            Dim messageBytes As Byte() = encoding.GetBytes(s_Data)
            Dim cryptoServiceProvider As New MD5CryptoServiceProvider()

            Dim hashBytes As Byte() = cryptoServiceProvider.ComputeHash(messageBytes)
            Return _normalize_MD5_for_FS(Convert.ToBase64String(hashBytes))
        Catch ex As Exception
            ' A failure returns False, which VB converts to the string "False".
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Of the three characters replaced, Base64 output can only contain '/'.
    ''' </summary>
    Private Function _normalize_MD5_for_FS(ByVal s_MD5 As String) As String

        Dim str_ret As String = s_MD5
        str_ret = str_ret.Replace("\", "0")
        str_ret = str_ret.Replace("/", "0")
        str_ret = str_ret.Replace(":", "0")
        Return str_ret

    End Function

End Class
