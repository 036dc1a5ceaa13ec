''' <summary>
''' Turns a whole number of seconds into a short readable duration such as "1 h, 2 m, 5 s" by taking
''' off days, hours and minutes in turn. A failure gives "n/a" or "".
''' </summary>
Module mod_TimeConversions
    Public Function GetExtendedTime(ByVal l_Seconds As Integer) As String
        Try
            Dim sample As New TimeSpan(0, 0, l_Seconds)
            Return FormatTimeSpan(sample, True)
        Catch ex As Exception
            lex(ex)
            Return "n/a"
        End Try
    End Function

    Private Function FormatTimeSpan(time_span As TimeSpan, Optional whole_seconds As Boolean = True) As String
        Try
            Dim result As String = ""
            ' Each part is added with a ", " prefix and then subtracted, so 3725 s builds ", 1 h,
            ' 2 m, 5 s"; the final Substring(2) removes the leading separator.
            If time_span.Days > 0 Then
                result &= ", " & time_span.Days.ToString & " d"
                time_span = time_span.Subtract(
                    New TimeSpan(time_span.Days, 0, 0, 0))
            End If
            If time_span.Hours > 0 Then
                result &= ", " & time_span.Hours.ToString & " h"
                time_span = time_span.Subtract(
                    New TimeSpan(0, time_span.Hours, 0, 0))
            End If
            If time_span.Minutes > 0 Then
                result &= ", " & time_span.Minutes.ToString & " m"
                time_span = time_span.Subtract(
                    New TimeSpan(0, 0, time_span.Minutes, 0))
            End If
            ' Zero seconds yields "", and so do negative spans, because none of their components
            ' is greater than 0.
            If whole_seconds Then
                If time_span.Seconds > 0 Then
                    result &= ", " & time_span.Seconds.ToString & " s"
                End If
            Else
                result &= ", " & time_span.TotalSeconds.ToString & " s"
            End If

            If result.Length > 0 Then result = result.Substring(2)
            Return result
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Module
