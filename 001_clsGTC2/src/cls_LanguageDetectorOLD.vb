''' <summary>
''' Holds word tables and ranked term arrays for Portuguese and English as public fields; the class
''' has no methods that fill or read them.
''' </summary>
Public Class cls_LanguageDetectorOLD

    Public Structure str_language
        Public s_LanguageCode As String
        Public dic_Words As Dictionary(Of String, Integer)
    End Structure

    Public Structure str_TermRanked
        Public s_Term As String
        Public i_Rank As Integer
    End Structure

    Public str_Portuguese As str_language, str_English As str_language
    Public ar_EnglishTerms() As str_TermRanked, ar_PortugueseTerms() As str_TermRanked


End Class
