Namespace cls_DocLoader4

    ''' <summary>
    ''' What to extract (s_fnp), the size limit of the file (0 = none) and the engines available
    ''' on this machine, by file extension.
    ''' </summary>
    Public Class cls_dl4_settings
        Public i_max_size_MBs As Integer = 0
        Public s_fnp As String = ""
        Friend dic_local_engines As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Registers the local engines: the plain text engine for text files.
        ''' </summary>
        Public Sub _load_local_engines()
            dic_local_engines.Clear()
            For Each s_ext As String In {"txt", "text", "csv", "log"}
                dic_local_engines.Add(s_ext, cls_docLoader4.s_tee_plain_text)
            Next
        End Sub
    End Class

End Namespace
