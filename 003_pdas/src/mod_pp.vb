''' <summary>
''' Packs a string array into one string in which each value is preceded by its length,
''' right-aligned in 10 characters. GetParams splits such a string back into an array.
''' </summary>
Module mod_pp
    Public Function PackParams(ByRef sa_Ps() As String) As String
        Try
            Dim l_ctr As Integer = 0
            Dim s_size As String = ""
            Dim s_par As String = ""
            Dim s_data As String = ""

            For l_ctr = 0 To UBound(sa_Ps)
                ' For example, {"ab","xyz"} packs to nine spaces, "2ab", nine spaces, "3xyz".
                s_par = Right(Space(10) & Trim(Len(sa_Ps(l_ctr))), 10)
                s_data = s_data & s_par & sa_Ps(l_ctr)
            Next
            Return s_data
        Catch ex As Exception
            lex(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reverses PackParams. sa_Ps ends with one extra empty element beyond the parsed values, and the
    ''' Integer result is always 0.
    ''' </summary>
    Public Function GetParams(ByVal Data As String, ByRef sa_Ps() As String) As Integer
        Try
            Dim paso As Integer = 0
            Dim size As String = ""
            Dim param As String = ""
            Dim l As Integer = 0
            ReDim sa_Ps(0)
            While Data <> ""
                ReDim Preserve sa_Ps(UBound(sa_Ps) + 1)
                ' The trimmed 10-character header is converted implicitly to Integer. A malformed
                ' header throws and is only logged, leaving sa_Ps with the values parsed so far.
                l = Trim(Left(Data, 10))
                Data = Right(Data, Len(Data) - 10)
                sa_Ps(paso) = Left(Data, l)
                Data = Right(Data, Len(Data) - l)
                paso = paso + 1
            End While
        Catch ex As Exception
            lex(ex)
        End Try
    End Function
End Module
