''' <summary>
''' Turns a string array into one string of length-prefixed fields and parses such a string back
''' into an array.
''' </summary>
Module mod_pp
    ''' <summary>
    ''' Each string gets a length header right-aligned in 10 characters. For example, {"ab","xyz"}
    ''' packs to "         2ab         3xyz". GetParams reverses this.
    ''' </summary>
    Public Function PackParams(ByRef sa_Ps() As String) As String
        Try
            Dim i As Integer = 0
            Dim s As String = ""
            Dim s_str_sing, s_str_len, s_str_val As String
            s_str_sing = ""
            s_str_len = ""
            s_str_val = ""
            For i = 0 To UBound(sa_Ps)
                ' Len of Nothing is 0, so a Nothing element packs as a header of 0 with no text
                ' and comes back as "".
                s_str_sing = Right(Space(10) & Trim(Len(sa_Ps(i))), 10)
                s_str_val = s_str_sing & sa_Ps(i)
                s = s & s_str_val
            Next
            PackParams = s
        Catch ex As Exception
            lex(ex)
            PackParams = ""
        End Try
    End Function

    Public Function GetParams(ByVal Data As String, ByRef sa_Ps() As String) As Integer
        Try
            Dim i As Integer = 0
            Dim s, s_val As String
            s = ""
            s_val = ""
            Dim l_ps_ln As Integer = 0
            ' The array starts with one slot and grows by one before each field is stored, so "
            ' 2ab" yields {"ab"} followed by one unset element.
            ReDim sa_Ps(0)
            Do Until Data = ""
                ReDim Preserve sa_Ps(UBound(sa_Ps) + 1)
                ' The trimmed header text is converted implicitly to Integer. A non-numeric header
                ' throws, and the exception goes to lex.
                l_ps_ln = Trim(Left(Data, 10))
                ' Dropping the ten header characters leaves the field's text at the front of Data.
                Data = Right(Data, Len(Data) - 10)
                sa_Ps(i) = Left(Data, l_ps_ln)
                Data = Right(Data, Len(Data) - l_ps_ln)
                i = i + 1
            Loop
        Catch ex As Exception
            lex(ex)
        End Try
    End Function
End Module
