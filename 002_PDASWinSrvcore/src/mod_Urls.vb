Module mod_Urls
    Public Function GetBaseUrl(ByVal url As String) As String

        Try
            url = Replace(url, " ", "")
            If url = "" Then Return ""
            Dim obj_uri As Uri = New Uri(url)

            Return obj_uri.Host
        Catch ex As Exception
            Dim i As Integer = 0
            Return ""
        End Try
    End Function
End Module
