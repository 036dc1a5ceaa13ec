''' <summary>
''' Turns a second count into text such as "1 d, 2 h, 3 m, 4 s": GetExtendedTime builds a TimeSpan,
''' and FormatTimeSpan removes days, hours and minutes in turn and leaves out zero parts.
''' </summary>
Module mod_TimeConversions

    Public Function GetExtendedTime(l_Seconds As Integer) As String
        Try
            Dim t As New TimeSpan(0, 0, l_Seconds)

            ' Failures come back as "n/a" here, while FormatTimeSpan returns an empty string when
            ' it fails.
            Return FormatTimeSpan(t, True)
        Catch ex As Exception
            lex(ex, "")
            Return "n/a"
        End Try
    End Function
    ''' <summary>
    ''' With whole_seconds False, the last part is the TotalSeconds of the remainder, so fractions
    ''' appear; GetExtendedTime always passes True.
    ''' </summary>
    Private Function FormatTimeSpan(ByVal time_span As TimeSpan, Optional ByVal whole_seconds As Boolean = True) As String
        Try
            ' Start with an empty string.
            Dim result As String = ""

            ' Add the days.
            If time_span.Days > 0 Then
                ' Each part is prefixed with ", " and then subtracted. For 3725 seconds this gives
                ' ", 1 h, 2 m, 5 s", which is trimmed to "1 h, 2 m, 5 s"; zero or negative input
                ' adds no parts and returns "".
                result = result & ", " & time_span.Days.ToString & " d"
                time_span = time_span.Subtract( _
                    New TimeSpan(time_span.Days, 0, 0, 0))
            End If

            ' Add hours.
            If time_span.Hours > 0 Then
                result = result & ", " & time_span.Hours.ToString & " h"
                time_span = time_span.Subtract( _
                    New TimeSpan(0, time_span.Hours, 0, 0))
            End If

            ' Add minutes.
            If time_span.Minutes > 0 Then
                result = result & ", " & time_span.Minutes.ToString & " m"
                time_span = time_span.Subtract( _
                    New TimeSpan(0, 0, time_span.Minutes, 0))
            End If

            ' Add seconds.
            If whole_seconds Then
                ' Display whole number of elapsed seconds.
                If time_span.Seconds > 0 Then
                    result = result & ", " & time_span.Seconds.ToString & " s"
                End If
            Else
                ' Display partial seconds.
                result = result & ", " & time_span.TotalSeconds.ToString & " s"
            End If

            ' Remove the initial ", ".
            If result.Length > 0 Then result = result.Substring(2)

            ' Return the result.
            Return result
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Module
