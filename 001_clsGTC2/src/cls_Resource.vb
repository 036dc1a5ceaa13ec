' Stores the record for one resource: its ids, title, link and matched word and character counts,
' plus timing, percentage, extraction engine, error and status text, and a parser result object.
Imports SE_Parser

<System.Serializable()> _
Public Class cls_Resource
    Public i_id As Int32 = -1
    Public s_pdas_doc_title As String = ""
    Public i_doc_id As Int32 = -1
    Public s_Url As String = ""
    Public i_SimWords As Int32 = 0
    Public i_SimChars As Int32 = 0
    Public dbl_ElapsedSeconds As Double = -1
    Public dbl_PercentOfCheckedDoc As Double = 0
    Public s_TE_Engine As String = "" 'Text extraction Engine
    Public s_Error_Desc As String = ""
    Public s_status As String = ""
    Public cls_SRDH As SE_Parser.cls_SRDH
End Class
