''' <summary>
''' Returns the text after the last dot, so "a.b.txt" gives "txt"; a name with no dot is returned
''' whole.
''' </summary>
Module misc
    Public Function GetExtensionFormFN(ByVal s_FT As String) As String
        Dim i As Integer = InStrRev(s_FT, ".")
        Return s_FT.Substring(i)
    End Function


End Module
