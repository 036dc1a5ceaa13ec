''' <summary>
''' Turns a count of seconds into short text such as "1 d, 2 h, 3 m, 4 s". Only units with a
''' non-zero value are listed. Errors give "n/a" from GetExtendedTime, or "" from the formatter.
''' </summary>
Module mod_TimeConversions
    Public Function GetExtendedTime(ByVal l_Seconds As Integer) As String
        Try
            ' The constructor normalises the seconds, so 93784 becomes 1 day, 2 hours, 3 minutes
            ' and 4 seconds.
            Dim time_span As New TimeSpan(0, 0, l_Seconds)
            Dim s_TSmsg = FormatTimeSpan(time_span)
            Return s_TSmsg
        Catch ex As Exception
            lex(ex)
            Return "n/a"
        End Try

    End Function

    Private Function FormatTimeSpan(ByVal time_span As TimeSpan, Optional ByVal whole_seconds As Boolean = True) As String

        'Returns decently formatted elapsed time
        'containing at most days, hours,
        'minutes, and seconds.
        Try
            ' Each part is written with a leading ", ", and the final Substring(2) strips the
            ' first one.
            Dim result As String = ""

            If time_span.Days > 0 Then
                result &= ", " & time_span.Days.ToString() & " d"
                time_span = time_span.Subtract( _
                    New TimeSpan(time_span.Days, 0, 0, 0))
            End If

            If time_span.Hours > 0 Then
                result &= ", " & time_span.Hours.ToString & " h"
                time_span = time_span.Subtract( _
                    New TimeSpan(0, time_span.Hours, 0, 0))
            End If

            If time_span.Minutes > 0 Then
                result &= ", " & time_span.Minutes.ToString & " m"
                time_span = time_span.Subtract( _
                    New TimeSpan(0, 0, time_span.Minutes, 0))
            End If

            If whole_seconds Then
                If time_span.Seconds > 0 Then _
                    result &= ", " & _
                        time_span.Seconds.ToString & " s"
            Else
                ' TotalSeconds of what is left after the subtractions keeps the fraction, and it
                ' is appended even when it is zero.
                result &= ", " & time_span.TotalSeconds.ToString & " s"
            End If

            ' If no unit was positive, for example with 0 or negative input, the result stays "".
            If result.Length > 0 Then result = result.Substring(2)
            Return result
        Catch ex As Exception
            Return ""
        End Try

    End Function
End Module
