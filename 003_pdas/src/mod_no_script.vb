''' <summary>
''' Returns its input unchanged, because RemoveScripts removes nothing from the data.
''' </summary>
Module mod_no_script

    Public Function RemoveScripts(ByVal s_Data As String) As String

        Try
            Return s_Data
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try
    End Function
End Module
