''' <summary>
''' Converts between strings and UTF-8 byte arrays; a failure such as Nothing input is logged
''' through lex and returns Nothing.
''' </summary>
Module mod_strings
    Public Function StrToByteArray(str As String) As Byte()
        Try
            Dim enc As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
            Return enc.GetBytes(str)
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Invalid UTF-8 sequences decode to replacement characters instead of throwing.
    ''' </summary>
    Public Function ByteArrayToString(ByVal b_byte() As Byte) As String
        Try
            Dim enc As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
            Return enc.GetString(b_byte)
        Catch ex As Exception
            lex(ex)
            Return Nothing
        End Try
    End Function

End Module
