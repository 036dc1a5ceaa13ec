''' <summary>
''' Returns the input text unchanged, or "" if an error is caught.
''' </summary>
Module mod_no_script

    Public Function RemoveScripts(ByVal s_Data As String) As String
        Try
            Return s_Data
        Catch ex As Exception
            Lex(ex)
            Return ""
        End Try
    End Function
End Module
