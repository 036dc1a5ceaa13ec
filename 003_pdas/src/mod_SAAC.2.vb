''' <summary>
''' Grows string and integer arrays that are passed by reference, one element per call. A variant
''' skips strings already present. Any exception is handed to lex, and the array keeps whatever
''' state it had reached.
''' </summary>
Module mod_SAAC ' Standard function Sa across all classes

    Public Sub sa_AddString(ByVal s_string As String, ByRef sa As String())
        Try
            Dim l_prev_last_element As Integer = 0
            If sa Is Nothing Then
                ReDim sa(0)
                sa(0) = s_string
            Else
                ' A first element equal to "" counts as an empty array, so the new string
                ' overwrites slot 0: {""} plus "x" becomes {"x"}. A zero-length array makes sa(0)
                ' throw into the catch.
                If sa(0) = "" Then
                    l_prev_last_element = 0
                Else
                    ' ReDim Preserve copies every existing element into a new array one slot
                    ' longer, so each append costs time proportional to the array's length.
                    l_prev_last_element = sa.GetUpperBound(0) + 1
                    ReDim Preserve sa(l_prev_last_element)
                End If
                sa(l_prev_last_element) = s_string
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub sa_AddLong(ByVal l_val As Integer, ByRef la() As Integer)
        Try
            Dim l_prev_last_element As Integer = 0
            If la Is Nothing Then
                ReDim la(0)
                la(0) = l_val
            Else
                ' The same empty rule applies to integers: a first element of 0 means empty, so
                ' {0} plus 5 becomes {5}, not {0, 5}.
                If la(0) = 0 Then
                    l_prev_last_element = 0
                Else
                    l_prev_last_element = la.GetUpperBound(0)
                    l_prev_last_element = l_prev_last_element + 1
                    ReDim Preserve la(l_prev_last_element)
                End If
                la(l_prev_last_element) = l_val
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    'Add only if it is unique. Cycles through all existing members and compares.
    Public Sub sa_Add_unique_string(ByVal s_string As String, ByRef sa() As String)
        Try
            If sa Is Nothing Then
                sa_AddString(s_string, sa)
            Else
                ' This routine does not apply the empty-slot rule of sa_AddString, so {""} plus
                ' "x" becomes {"", "x"}.
                Dim l_up_initial As Integer = sa.GetUpperBound(0)
                Dim l_up As Integer = l_up_initial
                Dim i As Integer = 0
                For i = 0 To l_up
                    If sa(i) = s_string Then
                        ' Leaving on the first equal element keeps the array untouched.
                        Exit Sub
                    End If
                Next
                l_up = l_up_initial + 1
                ReDim Preserve sa(l_up)
                sa(l_up) = s_string
            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
    Public Sub sa_Print2Debug(ByVal sa() As String, Optional ByVal s_SAName As String = "")
        Try
            Dim l_up_initial As Integer = sa.GetUpperBound(0)
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
End Module
