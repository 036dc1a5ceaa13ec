''' <summary>
''' Grows one-dimensional String and Integer arrays in place through ByRef parameters, and creates a
''' one-element array when the caller passes Nothing. The two append helpers treat a first element
''' of "" or 0 as an empty placeholder and overwrite it instead of appending, so callers can start
''' from a (0) array. sa_Add_unique_string has no such placeholder rule and appends a value only if
''' it is not already present.
''' </summary>
Module mod_SAAC

    Public Sub sa_AddString(ByVal s_string As String, ByRef sa() As String)
        Try

            Dim i_IdxSA As Integer = 0
            '--- (re)define SA
            If sa Is Nothing Then
                ReDim sa(0)
                sa(0) = s_string
                Exit Sub
            End If
            ' Only index 0 is checked: {""} becomes {"x"}, but {"a"} becomes {"a","x"}, and an
            ' empty string further along is never reused.
            If sa(0) = "" Then
                i_IdxSA = 0
            Else
                'increase the first dimmension
                i_IdxSA = sa.GetUpperBound(0) + 1
                'preserve the array for the given dimmension
                ReDim Preserve sa(i_IdxSA)
            End If
            '--- add the task to the SA
            sa(i_IdxSA) = s_string

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub sa_AddLong(ByVal l_val As Integer, ByRef la() As Integer)
        Try

            Dim i_IdxSA As Integer = 0
            '--- (re)define SA
            If la Is Nothing Then
                ReDim la(0)
                la(0) = l_val
                Exit Sub
            End If
            ' This follows the same placeholder rule as the string version, so a real 0 at index 0
            ' is overwritten by the next append: {0} plus 5 gives {5}.
            If la(0) = 0 Then
                i_IdxSA = 0
            Else
                'increase the first dimmension
                i_IdxSA = la.GetUpperBound(0) + 1
                'preserve the array for the given dimmension
                ReDim Preserve la(i_IdxSA)
            End If
            '--- add the task to the SA
            la(i_IdxSA) = l_val

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub sa_Add_unique_string(ByVal s_string As String, ByRef sa() As String)
        Try
            Dim l_count As Integer
            Dim l_Ctr As Integer

            If sa Is Nothing Then sa_AddString(s_string, sa) : Exit Sub
            l_count = sa.GetUpperBound(0)

            'check for dupes
            For l_Ctr = 0 To l_count
                ' A match on the whole value returns at once and leaves sa and its length
                ' unchanged.
                If sa(l_Ctr) = s_string Then Exit Sub
            Next
            l_count += 1
            ReDim Preserve sa(l_count)
            sa(l_count) = s_string

        Catch ex As Exception
            lex(ex)
        End Try
    End Sub

    Public Sub sa_Print2Debug(ByVal sa() As String, Optional s_SAName As String = "")
        Try
            Dim l_count As Integer
            Dim l_Ctr As Integer

            l_count = sa.GetUpperBound(0)

            If s_SAName <> "" Then

            Else

            End If
            For l_Ctr = 0 To l_count
            Next

            If s_SAName <> "" Then

            Else

            End If
        Catch ex As Exception
            lex(ex)
        End Try
    End Sub
End Module
