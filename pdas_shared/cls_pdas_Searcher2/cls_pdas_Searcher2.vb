Imports MySql.Data.MySqlClient
Imports cls_pdas_Indexer2
Imports cls_pdas_shared
Imports ep_cls_pdas_Settings
Imports pdas_DB_manager

Namespace cls_pdas_Searcher2

    ''' <summary>
    ''' Searches a document's text against the clustered index. The result stays in cls_DSR
    ''' after the call.
    ''' </summary>
    Public Class cls_pdas_Searcher2
        Public Event log_event(ByVal s_msg As String)

        ''' <summary>
        ''' The sources the last search found, for the result processor.
        ''' </summary>
        Public cls_DSR As New cls_DocSearchResults

        Private Const i_hashes_per_select As Integer = 500

        ''' <summary>
        ''' Fingerprints d.s_PlainText as the indexer does and looks its hashes up. An indexed
        ''' document that shares at least i_min_shared_fps of the text's fingerprint places
        ''' becomes a suspected source; its shared fingerprints, merged where they run on in
        ''' both texts, are its sections (offsets in d.s_PlainText and in the source's stored
        ''' text). Fills d.cls_dStats: plagiarised = percent of the text covered by sections
        ''' outside quotation marks, referenced = inside them, original = the rest.
        ''' </summary>
        Public Sub _search_document_sync(ByVal d As cls_Document, ByRef b_found As Boolean, ByRef s_error As String, ByVal mysql As cls_MySQL, ByVal settings As cls_PDAS_Settings, ByVal i_min_shared_fps As Integer)
            b_found = False
            s_error = ""
            cls_DSR = New cls_DocSearchResults
            Try
                Dim s_text As String = d.s_PlainText
                Dim dic_od As New Dictionary(Of Integer, List(Of cls_TextFP))
                For Each fp As cls_TextFP In cls_TextFP._get_text_FPs(s_text)
                    If Not dic_od.ContainsKey(fp.i_hash) Then dic_od.Add(fp.i_hash, New List(Of cls_TextFP))
                    dic_od(fp.i_hash).Add(fp)
                Next

                Dim dic_matches As Dictionary(Of Integer, Dictionary(Of Long, cls_PSection)) = _lookup(dic_od, mysql)
                For Each i_doc_id As Integer In dic_matches.Keys
                    Dim lst_m As List(Of cls_PSection) = dic_matches(i_doc_id).Values.ToList
                    If lst_m.Select(Function(m) m.i_od_Offset).Distinct.Count >= Math.Max(1, i_min_shared_fps) Then
                        cls_DSR.lst_SuspectedDocs.Add(New cls_SuspectedDoc With {.l_doc_id = i_doc_id, .lst_FPSections = _merge_sections(lst_m, s_text)})
                    End If
                Next
                cls_DSR.lst_SuspectedDocs.Sort(Function(a, b) b.lst_FPSections.Sum(Function(p) p.i_od_Length).CompareTo(a.lst_FPSections.Sum(Function(p) p.i_od_Length)))

                _set_stats(d, s_text)
                b_found = cls_DSR.lst_SuspectedDocs.Count > 0
                RaiseEvent log_event("search: " & dic_od.Count & " fingerprints, " & dic_matches.Count & " documents share some, " &
                                     cls_DSR.lst_SuspectedDocs.Count & " sources; plagiarised " & d.cls_dStats.i_percent_Plagiarized &
                                     "%, referenced " & d.cls_dStats.i_percent_Referenced_total & "%")
            Catch ex As Exception
                s_error = ex.Message
                b_found = False
                RaiseEvent log_event("search failed: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Looks the hashes up, table by table. Returns per indexed document its shared
        ''' fingerprints, one per pair of places (the plain and the stemmed n-gram at the same
        ''' places count once).
        ''' </summary>
        Private Function _lookup(ByVal dic_od As Dictionary(Of Integer, List(Of cls_TextFP)), ByVal mysql As cls_MySQL) As Dictionary(Of Integer, Dictionary(Of Long, cls_PSection))
            Dim dic_docs As New Dictionary(Of Integer, Dictionary(Of Long, cls_PSection))
            For Each grp In dic_od.Keys.GroupBy(Function(h) cls_pdas_DB_manager._cindex_table_by_hash(h, cls_pdas_Indexer2.Cls_pdas_Indexer2.i_cindex_tables))
                Dim a_h() As Integer = grp.ToArray
                For i_first As Integer = 0 To a_h.Length - 1 Step i_hashes_per_select
                    Using cmd As New MySqlCommand("", mysql.obj_MySqlConnection)
                        Dim lst_names As New List(Of String)
                        For i As Integer = i_first To Math.Min(i_first + i_hashes_per_select, a_h.Length) - 1
                            lst_names.Add("@h" & i)
                            cmd.Parameters.AddWithValue("@h" & i, a_h(i))
                        Next
                        cmd.CommandText = "SELECT i_hash, i_doc_id, i_offset, i_length FROM " & grp.Key & " WHERE i_hash IN (" & String.Join(", ", lst_names) & ")"
                        Using rd As MySqlDataReader = cmd.ExecuteReader
                            While rd.Read
                                Dim i_doc_id As Integer = rd.GetInt32(1)
                                If Not dic_docs.ContainsKey(i_doc_id) Then dic_docs.Add(i_doc_id, New Dictionary(Of Long, cls_PSection))
                                For Each fp As cls_TextFP In dic_od(rd.GetInt32(0))
                                    Dim l_key As Long = CLng(fp.i_offset) * &H80000000L + rd.GetInt32(2)
                                    If Not dic_docs(i_doc_id).ContainsKey(l_key) Then
                                        dic_docs(i_doc_id).Add(l_key, New cls_PSection With {.i_od_Offset = fp.i_offset, .i_od_Length = fp.i_length,
                                                                                          .i_sd_Offset = rd.GetInt32(2), .i_sd_Length = rd.GetInt32(3)})
                                    End If
                                Next
                            End While
                        End Using
                    End Using
                Next
            Next
            Return dic_docs
        End Function

        ''' <summary>
        ''' Joins shared fingerprints into sections: in the order of the searched text, one that
        ''' runs on from a section in both texts extends it. It runs on when it starts inside the
        ''' section in both texts, or after it by the same distance in both with nothing but
        ''' spaces and punctuation between (clsGTC2 makes no n-gram across a short sentence).
        ''' </summary>
        Private Shared Function _merge_sections(ByVal lst_m As List(Of cls_PSection), ByVal s_text As String) As List(Of cls_PSection)
            Dim lst_sections As New List(Of cls_PSection)
            For Each m As cls_PSection In lst_m.OrderBy(Function(p) p.i_od_Offset).ThenBy(Function(p) p.i_sd_Offset)
                Dim c As cls_PSection = lst_sections.FindLast(
                    Function(p)
                        Dim i_od_gap As Integer = m.i_od_Offset - (p.i_od_Offset + p.i_od_Length)
                        Dim i_sd_gap As Integer = m.i_sd_Offset - (p.i_sd_Offset + p.i_sd_Length)
                        If m.i_sd_Offset < p.i_sd_Offset Then Return False
                        If i_od_gap <= 0 Then Return i_sd_gap <= 0
                        Return i_sd_gap = i_od_gap AndAlso Not s_text.Substring(m.i_od_Offset - i_od_gap, i_od_gap).Any(Function(ch) Char.IsLetterOrDigit(ch))
                    End Function)
                If c Is Nothing Then
                    lst_sections.Add(New cls_PSection With {.i_od_Offset = m.i_od_Offset, .i_od_Length = m.i_od_Length,
                                                            .i_sd_Offset = m.i_sd_Offset, .i_sd_Length = m.i_sd_Length})
                Else
                    c.i_od_Length = Math.Max(c.i_od_Length, m.i_od_Offset + m.i_od_Length - c.i_od_Offset)
                    c.i_sd_Length = Math.Max(c.i_sd_Length, m.i_sd_Offset + m.i_sd_Length - c.i_sd_Offset)
                End If
            Next
            Return lst_sections
        End Function

        ''' <summary>
        ''' Percentages of the text's characters, integers that sum to 100. A section counts as
        ''' referenced when at least half of it stands inside quotation marks.
        ''' </summary>
        Private Sub _set_stats(ByVal d As cls_Document, ByVal s_text As String)
            Dim ba_quoted() As Boolean = _quoted_chars(s_text)
            Dim ia_cover(s_text.Length - 1) As Integer ' 0 original, 1 referenced, 2 plagiarised
            For Each sd As cls_SuspectedDoc In cls_DSR.lst_SuspectedDocs
                For Each p As cls_PSection In sd.lst_FPSections
                    Dim i_end As Integer = Math.Min(p.i_od_Offset + p.i_od_Length, s_text.Length)
                    Dim i_in_quotes As Integer = 0
                    For i As Integer = p.i_od_Offset To i_end - 1
                        If ba_quoted(i) Then i_in_quotes += 1
                    Next
                    Dim i_kind As Integer = If(i_in_quotes * 2 >= i_end - p.i_od_Offset, 1, 2)
                    For i As Integer = p.i_od_Offset To i_end - 1
                        ia_cover(i) = Math.Max(ia_cover(i), i_kind)
                    Next
                Next
            Next
            Dim i_total As Integer = Math.Max(1, s_text.Length)
            Dim i_plag As Integer = ia_cover.Count(Function(k) k = 2)
            Dim i_ref As Integer = ia_cover.Count(Function(k) k = 1)
            With d.cls_dStats
                .i_percent_Plagiarized = CInt(Math.Round(i_plag * 100.0 / i_total))
                .i_percent_Referenced_total = CInt(Math.Round((i_plag + i_ref) * 100.0 / i_total)) - .i_percent_Plagiarized
                .i_percent_Original = 100 - .i_percent_Plagiarized - .i_percent_Referenced_total
            End With
        End Sub

        ''' <summary>
        ''' Which characters stand inside quotation marks: straight and curly double quotes open
        ''' and close in turn, „ and « open, » closes; a blank line closes any quotation.
        ''' </summary>
        Private Shared Function _quoted_chars(ByVal s As String) As Boolean()
            Dim ba(s.Length - 1) As Boolean
            Dim b_in As Boolean = False
            Dim i_last_lf As Integer = -1
            For i As Integer = 0 To s.Length - 1
                Select Case s(i)
                    Case ChrW(34), ChrW(&H201C), ChrW(&H201D)
                        b_in = Not b_in
                    Case ChrW(&H201E), ChrW(&HAB)
                        b_in = True
                    Case ChrW(&HBB)
                        b_in = False
                    Case vbLf
                        If i_last_lf >= 0 AndAlso s.Substring(i_last_lf + 1, i - i_last_lf - 1).Trim = "" Then b_in = False
                        i_last_lf = i
                End Select
                ba(i) = b_in
            Next
            Return ba
        End Function
    End Class

End Namespace
