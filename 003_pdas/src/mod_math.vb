''' <summary>
''' Rounds half away from zero, so Round(2.5, 0) gives 3; errors are logged and return 0.
''' </summary>
Module mod_math
    Public Function Round(ByVal d_Value As Double, ByVal l_digits As Integer) As Double
        Try
            Return Math.Round(d_Value, l_digits, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            lex(ex)
            Return 0
        End Try
    End Function

End Module
