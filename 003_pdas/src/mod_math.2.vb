''' <summary>
''' Rounds to the given number of digits with halves going away from zero, so 2.5 gives 3 and -0.5
''' gives -1. An invalid digit count returns 0.
''' </summary>
Module mod_math
    Public Function Round(ByVal d_Value As Double, ByVal l_digits As Integer) As Double
        Try
            Round = System.Math.Round(d_Value, l_digits, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            lex(ex)
            Round = 0
        End Try
    End Function
End Module
