Namespace cls_pdas_Searcher2

    ''' <summary>
    ''' The sources a search found. Serializable, so that it can be written with BinaryFormatter.
    ''' </summary>
    <Serializable()>
    Public Class cls_DocSearchResults
        Public lst_SuspectedDocs As New List(Of cls_SuspectedDoc)
    End Class

    ''' <summary>
    ''' One indexed document (l_doc_id = _documents_indexed.id) that shares text with the searched one.
    ''' </summary>
    <Serializable()>
    Public Class cls_SuspectedDoc
        Public l_doc_id As Long = 0
        Public lst_FPSections As New List(Of cls_PSection)
    End Class

    ''' <summary>
    ''' A shared passage: character offset and length in the searched document (od) and in the
    ''' source's stored text (sd).
    ''' </summary>
    <Serializable()>
    Public Class cls_PSection
        Public i_od_Offset As Integer = 0
        Public i_od_Length As Integer = 0
        Public i_sd_Offset As Integer = 0
        Public i_sd_Length As Integer = 0
    End Class

End Namespace
