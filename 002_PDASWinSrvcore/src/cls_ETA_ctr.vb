''' <summary>
''' Estimates remaining time as a formatted string from total units, processed units and elapsed
''' seconds, returning "n/a" on zero elapsed time or an error.
''' </summary>
Public Class cls_ETA_ctr

    Private l_OldValue As Long = 0


    Public Function get_eta_speed_based(ByVal l_total_units As Long, ByVal l_ProcessedUnits As Long, ByVal l_seconds_passed As Long, ByVal l_OperationSpeedDocsPerSec As Long) As String
        Try
            If l_seconds_passed = 0 Then
                Return "n/a"
            End If
            Dim l_eta As Long = 0
            Dim dbl_units_per_sec As Double = l_ProcessedUnits / l_seconds_passed

            If l_OperationSpeedDocsPerSec = 0 Then
                l_eta = l_OldValue
            Else
                ' For example, 100 total and 40 processed in 20 seconds gives 2 units per second,
                ' so (100 - 40) / 2 = 30 seconds before formatting.
                l_eta = (l_total_units - l_ProcessedUnits) / dbl_units_per_sec
            End If
            Return GetExtendedTime(CInt(l_eta))

        Catch ex As Exception
            lex(ex, "")
        End Try
        Return "n/a"

    End Function
End Class
