''' <summary>
''' Carries one text-extraction outcome: a success flag, the caught exception, the file path and the
''' plaintext.
''' </summary>
Public Class cls_IF_Result
    Public b_Success As Boolean = False
    Public obj_Ex As Exception = Nothing
    Public s_fnp As String = ""
    Public s_Plaintext As String = ""

End Class
