Imports System.IO
Imports System.Text
Imports System.Threading.Tasks
Imports MySql.Data.MySqlClient
Imports cls_pdas_shared
Imports cls_pdas_shared.SharedEnums
Imports ep_cls_pdas_Settings
Imports pdas_DB_manager

Namespace cls_pdas_Indexer2

    ''' <summary>
    ''' Stores documents: their text as &lt;id&gt;.txt in s_fp_indexed_documents, their
    ''' _documents_indexed row and their fingerprint hashes in the clustered index.
    ''' </summary>
    Public Class Cls_pdas_Indexer2

        ''' <summary>
        ''' Progress of a folder import, raised after each file and once when the index keys are
        ''' rebuilt (b_mysql_reindexing_started).
        ''' </summary>
        Public Class Cls_indexing_progress_status
            Public b_mysql_reindexing_started As Boolean = False
            Public i_percent As Integer = 0
            Public s_ETA As String = ""
            Public i_total As Integer = 0
            Public s_TimePassed As String = ""
            Public dbl_speed As Double = 0
            Public i_files_ok_ctr As Integer = 0
            Public i_files_failed_ctr As Integer = 0
            Public dbl_MBPS_speed As Double = 0
            Public b_success As Boolean = False
            Public s_fnp As String = ""
            Public s_TEE_used As String = ""
            Public s_error As String = ""
        End Class

        Public Event Doc_indexing_result(ByVal cls_PStatus As Cls_indexing_progress_status)

        ''' <summary>
        ''' Set to stop a folder import before its next file; cleared when the import ends.
        ''' </summary>
        Public b_ManualAbort As Boolean = False

        ''' <summary>
        ''' Number of clustered index tables (_cindex_0 .. _cindex_99), as schema.sql creates them.
        ''' </summary>
        Friend Const i_cindex_tables As Integer = 100
        Private Const i_rows_per_insert As Integer = 500

        ''' <summary>
        ''' Stores d.s_PlainText. On success d.i_indexed_id is the new id, the status Finished and
        ''' the error None; on failure nothing of it stays, i_indexed_id is 0 and the status
        ''' processed_w_errors.
        ''' </summary>
        Public Sub _index_document(ByVal d As cls_Document, ByVal mysql As cls_MySQL, ByVal settings As cls_PDAS_Settings)
            _store_document(d, mysql, settings, cls_TextFP._get_text_FPs(d.s_PlainText))
        End Sub

        Private Sub _store_document(ByVal d As cls_Document, ByVal mysql As cls_MySQL, ByVal settings As cls_PDAS_Settings, ByVal lst_fps As List(Of cls_TextFP))
            Dim s_fnp As String = ""
            Dim pen_err As pen_DocErrors = pen_DocErrors.PDC_DCE_UNABLE_TO_STORE
            d.i_indexed_id = 0
            Try
                If d.s_MD5 = "" Then d.s_MD5 = New cls_GTC2.cls_MD5()._get_MD5fromString(d.s_PlainText)
                d.i_indexed_id = CInt(mysql.sql_ExecuteNonQuery_get_insert_id(
                    "INSERT INTO _documents_indexed (s_doc_title, i_action_type, i_status, s_meta_info, s_md5, d_dt_queued, s_ip, s_user_id) " &
                    "VALUES (@title, @action, @status, '', @md5, NOW(), @ip, @user)",
                    New MySqlParameter("@title", d.s_Title), New MySqlParameter("@action", CInt(pen_DocAction.Index)),
                    New MySqlParameter("@status", CInt(pen_DocStatus.Finished)), New MySqlParameter("@md5", d.s_MD5),
                    New MySqlParameter("@ip", d.s_user_ip), New MySqlParameter("@user", d.s_user_id)))
                s_fnp = settings.s_fp_indexed_documents & "\" & d.i_indexed_id & ".txt"
                File.WriteAllText(s_fnp, d.s_PlainText, Encoding.UTF8)
                pen_err = pen_DocErrors.PDC_DCE_UNABLE_TO_INDEX
                _write_hashes(d.i_indexed_id, lst_fps, mysql)
                d.pen_DocStatus = pen_DocStatus.Finished
                d.pen_DocError = pen_DocErrors.None
            Catch ex As Exception
                d.pen_DocStatus = pen_DocStatus.processed_w_errors
                d.pen_DocError = pen_err
                _remove_document(d.i_indexed_id, s_fnp, lst_fps, mysql)
                d.i_indexed_id = 0
            End Try
        End Sub

        ''' <summary>
        ''' Rows (hash, document id, offset, length), a few hundred to an INSERT, each hash in the
        ''' table _cindex_table_by_hash names.
        ''' </summary>
        Private Sub _write_hashes(ByVal i_doc_id As Integer, ByVal lst_fps As List(Of cls_TextFP), ByVal mysql As cls_MySQL)
            For Each grp In lst_fps.GroupBy(Function(fp) cls_pdas_DB_manager._cindex_table_by_hash(fp.i_hash, i_cindex_tables))
                Dim a_fps() As cls_TextFP = grp.ToArray
                For i_first As Integer = 0 To a_fps.Length - 1 Step i_rows_per_insert
                    Dim lst_values As New List(Of String)
                    Dim lst_prm As New List(Of MySqlParameter) From {New MySqlParameter("@d", i_doc_id)}
                    For i As Integer = i_first To Math.Min(i_first + i_rows_per_insert, a_fps.Length) - 1
                        lst_values.Add(String.Format("(@h{0}, @d, @o{0}, @l{0})", i))
                        lst_prm.Add(New MySqlParameter("@h" & i, a_fps(i).i_hash))
                        lst_prm.Add(New MySqlParameter("@o" & i, a_fps(i).i_offset))
                        lst_prm.Add(New MySqlParameter("@l" & i, a_fps(i).i_length))
                    Next
                    mysql.sql_ExecuteNonQuery("INSERT INTO " & grp.Key & " (i_hash, i_doc_id, i_offset, i_length) VALUES " & String.Join(", ", lst_values), lst_prm.ToArray)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Takes back what a failed store left: the row, the text file and the hashes.
        ''' </summary>
        Private Sub _remove_document(ByVal i_doc_id As Integer, ByVal s_fnp As String, ByVal lst_fps As List(Of cls_TextFP), ByVal mysql As cls_MySQL)
            If i_doc_id = 0 Then Exit Sub
            Try
                mysql.sql_ExecuteNonQuery("DELETE FROM _documents_indexed WHERE id = @id", New MySqlParameter("@id", i_doc_id))
                If s_fnp <> "" AndAlso File.Exists(s_fnp) Then File.Delete(s_fnp)
                For Each s_table As String In lst_fps.Select(Function(fp) cls_pdas_DB_manager._cindex_table_by_hash(fp.i_hash, i_cindex_tables)).Distinct
                    mysql.sql_ExecuteNonQuery("DELETE FROM " & s_table & " WHERE i_doc_id = @id", New MySqlParameter("@id", i_doc_id))
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The fast import: every file under s_folder (sub-folders too) goes through
        ''' cls_DocLoader4 and, when text comes out, is stored as _index_document does, unless a
        ''' document with the same text MD5 is stored already. Up to i_max_threads files are read
        ''' and fingerprinted at once; storing goes one file at a time over dbm's indexer
        ''' connection. The index keys are off during the import and rebuilt at its end.
        ''' </summary>
        Public Sub _internal_load_folder(ByVal s_folder As String, ByVal dbm As cls_pdas_DB_manager, ByVal i_max_threads As Integer, ByVal settings As cls_PDAS_Settings)
            Dim sa_files() As String = Directory.GetFiles(s_folder, "*.*", SearchOption.AllDirectories)
            Array.Sort(sa_files)
            Dim i_done, i_ok, i_failed As Integer
            Dim l_bytes As Long = 0
            Dim sw As Stopwatch = Stopwatch.StartNew
            Dim obj_lock As New Object

            dbm._disable_keys_clustered_index(i_cindex_tables)
            Try
                Parallel.ForEach(sa_files, New ParallelOptions With {.MaxDegreeOfParallelism = Math.Max(1, i_max_threads)},
                    Sub(s_fnp As String, pls As ParallelLoopState)
                        If b_ManualAbort Then
                            pls.Stop()
                            Exit Sub
                        End If
                        Dim st As New Cls_indexing_progress_status With {.s_fnp = s_fnp}
                        Dim d As New cls_Document With {.s_Title = Path.GetFileName(s_fnp), .s_fnp = s_fnp, .pen_CurDocActionType = pen_DocAction.Index}
                        Dim lst_fps As List(Of cls_TextFP) = _load_file(d, settings, st)

                        SyncLock obj_lock
                            Try
                                l_bytes += New FileInfo(s_fnp).Length
                                If lst_fps IsNot Nothing Then
                                    If CInt(dbm.cls_MySQL_indexer.sql_ExecuteScalar("SELECT COUNT(*) FROM _documents_indexed WHERE s_md5 = @md5", New MySqlParameter("@md5", d.s_MD5))) > 0 Then
                                        st.s_error = "AlreadyIndexed"
                                    Else
                                        _store_document(d, dbm.cls_MySQL_indexer, settings, lst_fps)
                                        st.b_success = (d.pen_DocStatus = pen_DocStatus.Finished)
                                        If Not st.b_success Then st.s_error = d.pen_DocError.ToString
                                    End If
                                End If
                            Catch ex As Exception
                                st.s_error = ex.Message
                            End Try
                            i_done += 1
                            If st.b_success Then i_ok += 1 Else i_failed += 1
                            _fill_progress(st, i_done, sa_files.Length, i_ok, i_failed, l_bytes, sw.Elapsed)
                            RaiseEvent Doc_indexing_result(st)
                        End SyncLock
                    End Sub)
            Finally
                Dim st_end As New Cls_indexing_progress_status With {.b_mysql_reindexing_started = True}
                _fill_progress(st_end, i_done, sa_files.Length, i_ok, i_failed, l_bytes, sw.Elapsed)
                RaiseEvent Doc_indexing_result(st_end)
                dbm._enable_keys_clustered_index(i_cindex_tables)
                b_ManualAbort = False
            End Try
        End Sub

        ''' <summary>
        ''' Extracts the file's text (raw and text size limits from the settings; 0 = none) into
        ''' d with its MD5 and returns its fingerprints, or Nothing with st.s_error set.
        ''' </summary>
        Private Function _load_file(ByVal d As cls_Document, ByVal settings As cls_PDAS_Settings, ByVal st As Cls_indexing_progress_status) As List(Of cls_TextFP)
            Try
                Dim dl As New cls_DocLoader4.cls_docLoader4
                With dl.cls_dl4_settings
                    .i_max_size_MBs = settings.i_doc_raw_max_size_MBs
                    .s_fnp = d.s_fnp
                    ._load_local_engines()
                End With
                dl._extract_text()
                st.s_TEE_used = dl.cls_dl4_result.tee_used_engine
                If dl.cls_dl4_result.pen_error <> cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_Document_Converted_OK Then
                    st.s_error = dl.cls_dl4_result.pen_error.ToString
                    Return Nothing
                End If
                If settings.i_doc_txt_max_size_MBs > 0 AndAlso dl.cls_dl4_result.s_extracted_text.Length > settings.i_doc_txt_max_size_MBs * 1024 * 1024 Then
                    st.s_error = "PTooBig"
                    Return Nothing
                End If
                d.s_PlainText = dl.cls_dl4_result.s_extracted_text
                d.s_MD5 = New cls_GTC2.cls_MD5()._get_MD5fromString(d.s_PlainText)
                Return cls_TextFP._get_text_FPs(d.s_PlainText)
            Catch ex As Exception
                st.s_error = ex.Message
                Return Nothing
            End Try
        End Function

        Private Shared Sub _fill_progress(ByVal st As Cls_indexing_progress_status, ByVal i_done As Integer, ByVal i_total As Integer, ByVal i_ok As Integer,
                                          ByVal i_failed As Integer, ByVal l_bytes As Long, ByVal ts_passed As TimeSpan)
            Dim dbl_secs As Double = Math.Max(ts_passed.TotalSeconds, 0.001)
            With st
                .i_total = i_total
                .i_files_ok_ctr = i_ok
                .i_files_failed_ctr = i_failed
                .i_percent = If(i_total = 0, 100, i_done * 100 \ i_total)
                .s_TimePassed = _hms(ts_passed)
                .s_ETA = _hms(If(i_done = 0, TimeSpan.Zero, TimeSpan.FromTicks((ts_passed.Ticks \ i_done) * (i_total - i_done))))
                .dbl_speed = Math.Round(i_done / dbl_secs, 2)
                .dbl_MBPS_speed = Math.Round(l_bytes / 1048576 / dbl_secs, 2)
            End With
        End Sub

        Private Shared Function _hms(ByVal ts As TimeSpan) As String
            Return String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(ts.TotalHours), ts.Minutes, ts.Seconds)
        End Function

    End Class

End Namespace
