Module mod_MySQL_encoder

    Public Function EncodeForMySQL(ByVal s_data As String) As String
        Dim s_out As String = s_data.Replace("\", "\\")
        s_out = s_out.Replace("'", "\'")
        s_out = s_out.Replace("%", "\%")
        s_out = s_out.Replace("[", "\[")
        s_out = s_out.Replace("]", "\]")
        Return s_out
    End Function

    Public Function DecodeMySQL(ByVal s_data As String) As String

        Return ""
    End Function

End Module
