''' <summary>
''' Grows string and integer arrays in place through ByRef parameters and creates the array when it
''' is Nothing, so callers must pass the same variable back on each call.
''' </summary>
Module mod_SAAC

    Public Sub sa_AddString(ByVal s_string As String, ByRef sa() As String)

        Try

            Dim idx As Integer = 0

            If sa Is Nothing Then
                ReDim sa(0)
                sa(0) = s_string
            Else
                ' An empty first slot counts as an unused placeholder and is overwritten instead
                ' of appended to: {"", "x"} plus "y" gives {"y", "x"}.
                If sa(0) = "" Then
                    idx = 0
                Else
                    idx = sa.GetUpperBound(0) + 1
                    ReDim Preserve sa(idx)
                End If
                sa(idx) = s_string
            End If

        Catch ex As Exception
            lex(ex, "")
        End Try

    End Sub

    Public Sub sa_AddLong(ByVal l_val As Integer, ByRef la() As Integer)

        Try

            Dim idx As Integer = 0

            If la Is Nothing Then
                ReDim la(0)
                la(0) = l_val
            Else
                ' Comparing to Nothing here means comparing to 0, so a zero first element is
                ' replaced: {0, 7} plus 5 gives {5, 7}.
                If la(0) = Nothing Then
                    idx = 0
                Else
                    idx = la.GetUpperBound(0) + 1
                    ReDim Preserve la(idx)
                End If
                la(idx) = l_val
            End If

        Catch ex As Exception
            lex(ex, "")
        End Try

    End Sub

    Public Sub sa_Add_unique_string(ByVal s_string As String, ByRef sa() As String)

        Try

            Dim idx As Integer
            Dim i As Integer

            ' create sa
            If sa Is Nothing Then
                sa_AddString(s_string, sa)

            Else
                ' Scans every element in order. Unlike sa_AddString, a new value is always
                ' appended at the end, even when slot 0 is empty.
                idx = sa.GetUpperBound(0)
                For i = 0 To idx
                    If sa(i) = s_string Then
                        ' no need to add - already exists!
                        Exit Sub
                    End If
                Next

                idx = idx + 1
                ReDim Preserve sa(idx)

                sa(idx) = s_string

            End If

        Catch ex As Exception
            lex(ex, "")
        End Try

    End Sub

    Public Sub sa_Print2Debug(ByVal sa() As String, Optional ByVal s_SAName As String = "")

        Try

            ' A Nothing array throws here, and the exception is logged.
            Dim i_max As Integer = sa.GetUpperBound(0)

            If s_SAName <> "" Then

            Else

            End If

            Dim i As Integer
            For i = 0 To i_max

            Next

            If s_SAName <> "" Then

            Else

            End If


        Catch ex As Exception
            lex(ex, "")
        End Try

    End Sub
 
End Module
