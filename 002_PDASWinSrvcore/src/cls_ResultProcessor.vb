' Turns a document's search results into plagiarism descriptions and hands them to an XML writer.
' ProcessResult empties the shared found list, fills it from every section of every suspected
' document through LoadFoundPDs, then passes it with the current document to cls_XMLResultWriter.
' Because the list is a field reused across calls, each call replaces the previous contents.
' Helpers locate the entry with the largest offset and merge or save search results as binary
' files through cls_Serializer.
Imports System.Xml
Imports cls_pdas_Searcher2
Imports cls_pdas_shared
Public Class cls_ResultProcessor


    Private cls_XMLR As XmlReader
    Private cls_XMLResultWriter As New cls_XMLResultWriter

    Private lst_Master_PDs As New List(Of cls_PlagDesc)
    Private lst_Found_PDs As New List(Of cls_PlagDesc)

    Private lst_Found_PDs_Sorted As New List(Of cls_PlagDesc)

    ''' <summary>
    ''' lst_Found_PDs is cleared first, so each call writes only this document's records.
    ''' </summary>
    Public Sub ProcessResult(cls_DSR As cls_DocSearchResults, cls_iCurSDoc As cls_Document)
        Dim oDSRList As cls_DocSearchResults = cls_DSR
        lst_Found_PDs.Clear()
        LoadFoundPDs(cls_DSR)
        ' The assignment shares the same list object, so the writer receives records in the order
        ' LoadFoundPDs added them.
        lst_Found_PDs_Sorted = lst_Found_PDs

        cls_XMLResultWriter.SaveResultAsXML(lst_Found_PDs_Sorted, cls_iCurSDoc)

        cls_DSR = Nothing : oDSRList = Nothing

    End Sub


    ''' <summary>
    ''' Skips null entries and returns the index of the largest numeric offset. Offsets "5", "12",
    ''' "7" give index 1. An empty array, or no offset above 0, gives 0.
    ''' </summary>
    Public Function FoundMaxIndex(ByRef oa_Found_PDs() As cls_PlagDesc) As Integer
        Dim l_MaxValue As Integer = 0
        Dim l_MaxIdx As Integer = 0
        Dim i As Integer = 0
        For i = 0 To oa_Found_PDs.Count - 1
            If oa_Found_PDs(i) IsNot Nothing Then
                If l_MaxValue < CInt(oa_Found_PDs(i).s_this_offset) Then
                    l_MaxValue = CInt(oa_Found_PDs(i).s_this_offset)
                    l_MaxIdx = i
                End If
            End If
        Next
        Return l_MaxIdx
    End Function

    Private Sub LoadFoundPDs(cls_DSR As cls_DocSearchResults)
        If cls_DSR.lst_SuspectedDocs Is Nothing Then Exit Sub

        Dim i_DocCounter As Integer = 0
        For Each oSDoc As cls_SuspectedDoc In cls_DSR.lst_SuspectedDocs
            If oSDoc.lst_FPSections.Count = 0 Then Continue For
            For Each oPlagSect As cls_PSection In oSDoc.lst_FPSections
                Dim cls_PD As New cls_PlagDesc

                With cls_PD
                    .s_name = "detected-plagiarism"

                    .s_this_offset = oPlagSect.i_od_Offset
                    .s_this_length = oPlagSect.i_od_Length
                    .s_source_reference = oSDoc.l_doc_id
                    ' The database lookup runs once per section, so a document with three sections
                    ' is looked up three times.
                    .s_source_title = gd.cls_QM.cls_DBM.cls_MySQL_searcher.GetSourceDocFNByID(oSDoc.l_doc_id)

                    ' Both this field and s_source_reference hold the suspected document's id.
                    .s_suspect_idx = oSDoc.l_doc_id

                    .source_offset = oPlagSect.i_sd_Offset.ToString
                    .source_length = oPlagSect.i_sd_Length.ToString

                End With
                lst_Found_PDs.Add(cls_PD)

            Next
            i_DocCounter += 1
        Next
    End Sub

    Private Sub AccumulateDSR(ByRef cls_NewDSR As cls_DocSearchResults, cls_iCurSDoc As cls_Document)
        If cls_NewDSR.lst_SuspectedDocs Is Nothing Then Exit Sub
        ' The title's extension is replaced, so "a.txt" is read as "a.bin" in the XML results
        ' directory.
        Dim s_fnp As String = gd.cls_PDAS_Settings.s_fp_xml_results & "\" & IO.Path.ChangeExtension(cls_iCurSDoc.s_Title, "bin")
        If fs_FileExists(s_fnp, False) = False Then Exit Sub
        Dim ocls_Serializer As New cls_Serializer
        Dim cls_DSR_old As cls_DocSearchResults = ocls_Serializer._de_serialize_from_file(s_fnp)
        ' Deserialization returns Nothing on failure, leaving the new results unchanged.
        If cls_DSR_old Is Nothing Then Exit Sub
        Dim l_cnt_old As Integer = cls_DSR_old.lst_SuspectedDocs.Count
        Dim l_cnt_new As Integer = cls_NewDSR.lst_SuspectedDocs.Count
        Dim l_old_i As Integer = 0
        ' Old documents are appended after the new ones; with 3 new and 2 old, i runs 3 to 4 while
        ' l_old_i picks old items 0 and 1, giving 5.
        For i As Integer = l_cnt_new To l_cnt_new + l_cnt_old - 1
            cls_NewDSR.lst_SuspectedDocs.Add(cls_DSR_old.lst_SuspectedDocs.Item(l_old_i))
            l_old_i += 1
        Next
    End Sub

    Private Sub SaveSerialized_DSR(cls_DocSearchResult As cls_DocSearchResults, cls_iCurSDoc As cls_Document)
        If cls_DocSearchResult.lst_SuspectedDocs Is Nothing Then Exit Sub
        Dim s_fnp As String = gd.cls_PDAS_Settings.s_ResultsBinaryExportDirectory & "\" & IO.Path.ChangeExtension(cls_iCurSDoc.s_Title, "bin")
        Dim ocls_Serializer As New cls_Serializer
        ocls_Serializer._serialize_to_file(cls_DocSearchResult, s_fnp)

    End Sub

End Class

''' <summary>
''' Marked serializable so BinaryFormatter can write it; every field is a string defaulting to
''' empty.
''' </summary>
<Serializable()> _
Public Class cls_PlagDesc

    Public s_suspect_idx As String = ""

    Public s_name As String = ""

    Public s_translation As String = ""
    Public s_obfuscation As String = ""

    Public s_this_offset As String = ""

    Public s_this_length As String = ""
    Public s_source_reference As String = ""
    Public s_source_title As String = ""

    Public source_offset As String = ""
    Public source_length As String = ""

End Class
