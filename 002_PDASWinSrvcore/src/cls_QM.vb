Imports cls_pdas_shared.SharedEnums

Public Class cls_QM
    Private WithEvents tmr_MainTimer As New Timers.Timer
    Public cls_DBM As pdas_DB_manager.cls_pdas_DB_manager
    Private b_MySQL_connection_lost As Boolean = False
    Private WithEvents cls_pdas_Searcher2 As New cls_pdas_Searcher2.cls_pdas_Searcher2

    Private dt_session_start_time, dt_session_stop_time As DateTime
    Private ts_session_elapsed_time As TimeSpan

    Private b_CoreSessionRunning As Boolean = False
    Private i_DocsInLastSession As Integer = 0
    Public b_IsBuisy As Boolean = False
    Public b_IsRegCommandInProgress As Boolean = False

    Private Sub tmr_MainTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmr_MainTimer.Elapsed

        _reg_command_polling()

        If Not b_IsBuisy Then
            SyncLock Me
                b_IsBuisy = True
                Try
                    _check_queue_internal()
                Catch ex As Exception
                    gd.l("fatal error in 'tmr_MainTimer_Elapsed': " & ex.Message)
                End Try
                b_IsBuisy = False
            End SyncLock
        End If

    End Sub

    Private Sub _check_queue_internal()
        Dim i_queue_ID As Integer = 0

        If Me.cls_DBM.cls_MySQL_mgmt.obj_MySqlConnection Is Nothing Then
            gd.l("! > Me.cls_DBM.cls_MySQL_mgmt.obj_MySqlConnection Is Nothing, recovering MySQL connection...")
            GoTo LABEL_MySQL_connection_recovery
        End If

        If Me.cls_DBM.cls_MySQL_mgmt.obj_MySqlConnection.State <> ConnectionState.Open Then
LABEL_MySQL_connection_recovery:
            b_MySQL_connection_lost = True
            gd.l("trying to recover mysql connection...")
            Me.cls_DBM._dbm_init_MySQL()
            System.Threading.Thread.Sleep(1000)
            Exit Sub
        Else
            If b_MySQL_connection_lost = True Then
                b_MySQL_connection_lost = False
                gd.l("mysql connection recovered!")
            End If
        End If

        Dim s_command As String = "SELECT id FROM " & "_queue WHERE i_status = " & CInt(pen_DocStatus.not_defined).ToString &
            " AND i_action_type = " & CInt(pen_DocAction.Search).ToString & " ORDER BY id LIMIT 1"
        i_queue_ID = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)
        If i_queue_ID > 0 Then
            gd.l("------->> QM search: " & CStr(i_queue_ID))
            _processNextDocument(i_queue_ID)
        Else
            s_command = "SELECT id FROM " & "_queue WHERE i_status = " & CInt(pen_DocStatus.not_defined).ToString &
                " AND i_action_type = " & CInt(pen_DocAction.Index).ToString & " ORDER BY id LIMIT 1"

            i_queue_ID = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)
            If i_queue_ID > 0 Then
                gd.l("------->> QM index: " & CStr(i_queue_ID))
                _processNextDocument(i_queue_ID)
            End If
        End If
    End Sub

    Public Sub _start()
        gd.l("enter: core._start")
        With Me.tmr_MainTimer
            .Interval = 100
            .Enabled = True
        End With
    End Sub

    Public Sub _stop()
        gd.l("enter: core._stop")

        Me.tmr_MainTimer.Enabled = False
    End Sub

    Private Sub _processNextDocument(ByVal i_doc_id As Integer)
        Dim cls_MemLimit As New cls_MemoryLimiter
        cls_MemLimit = Nothing

        Dim cls_Doc As New cls_pdas_shared.cls_Document
        Dim cls_DL As New cls_DocLoader4.cls_docLoader4

        gd.l("enter: _processNextDocument")

        Dim s_command As String = ""
        Dim s_meta As String = ""

        Try
            With cls_Doc
                .i_id_main_queue = i_doc_id

                s_command = "UPDATE _queue SET i_status = " & CInt(pen_DocStatus.being_processed) & ", s_meta_info='in progress' WHERE id = " & cls_Doc.i_id_main_queue

                Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)

                '1.LOAD main queue record
                s_command = "SELECT s_doc_title FROM _queue WHERE id = " & .i_id_main_queue
                .s_Title = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)

                s_command = "SELECT i_action_type FROM _queue WHERE id = " & .i_id_main_queue
                .pen_CurDocActionType = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)

                s_command = "SELECT s_md5 FROM _queue WHERE id = " & .i_id_main_queue
                .s_MD5 = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)

                s_command = "SELECT s_ip FROM _queue WHERE id = " & .i_id_main_queue
                .s_user_ip = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)

                s_command = "SELECT s_user_id FROM _queue WHERE id = " & .i_id_main_queue
                .s_user_id = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)

                '2.LOAD PT
                .s_fnp = gd.cls_PDAS_Settings.s_fp_documents_originals & "\" & cls_Doc.i_id_main_queue & "." & fs.GetExtensionFormFN(cls_Doc.s_Title)

                dt_session_stop_time = Now

                s_command = "UPDATE _queue SET i_status = " & CInt(pen_DocStatus.being_processed) & ", s_meta_info='in progress' WHERE id = " & cls_Doc.i_id_main_queue

                Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)

                '___________________________load pt body__________________________________
                With cls_DL.cls_dl4_settings
                    .i_max_size_MBs = gd.cls_PDAS_Settings.i_doc_raw_max_size_MBs
                    .s_fnp = cls_Doc.s_fnp
                    ._load_local_engines()
                End With

                cls_DL._extract_text()
                If cls_DL.cls_dl4_result.pen_error = cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_Document_Converted_OK Then
                    If cls_DL.cls_dl4_result.s_extracted_text.Length > (gd.cls_PDAS_Settings.i_doc_txt_max_size_MBs * 1024 * 1024) Then
                        cls_Doc.pen_DocStatus = pen_DocStatus.processed_w_errors
                        cls_Doc.pen_DocError = pen_DocErrors.PTooBig
                        s_meta = pen_DocErrors.PTooBig.ToString
                        gd.l("_sync_LoadDocument - max pt size exceeded: extracted size = " & cls_DL.cls_dl4_result.s_extracted_text.Length.ToString & ", max = " & gd.cls_PDAS_Settings.i_doc_txt_max_size_MBs.ToString & " MBs!")
                    Else
                        cls_Doc.s_PlainText = cls_DL.cls_dl4_result.s_extracted_text

                        gd.l("_sync_LoadDocument = ok: " & CStr(cls_DL.cls_dl4_result.s_extracted_text.Length))

                        Select Case cls_Doc.pen_CurDocActionType
                            Case pen_DocAction.Index

                                If _isAlreadIndexedByMD5(cls_Doc) = True Then
                                    cls_Doc.pen_DocError = pen_DocErrors.AlreadyIndexed
                                    cls_Doc.pen_DocStatus = pen_DocStatus.processed_w_errors
                                    gd.l("doc already indexed: " & cls_Doc.s_Title & gts(172) & cls_Doc.s_MD5)
                                Else
                                    If Not _check_if_out_of_quota_mass_indexing(1) > 0 Then
                                        gd.l("enter: _index_single_document")
                                        _index_single_document(cls_Doc)
                                    Else
                                        gd.l("!!! out of quota, indexing skipped!")
                                        cls_Doc.pen_DocStatus = pen_DocStatus.processed_w_errors
                                        cls_Doc.pen_DocError = pen_DocErrors.OutOfQuota
                                    End If

                                End If

                            Case pen_DocAction.Search
                                fs.stf(gd.cls_PDAS_Settings.s_fp_documents_searched & "\" & cls_Doc.i_id_main_queue & ".txt", cls_Doc.s_PlainText, True, False, True)

                                gd.l("enter: _search_single_document")
                                _search_single_document(cls_Doc)
                        End Select
                    End If

                Else

                    cls_Doc.pen_DocStatus = pen_DocStatus.processed_w_errors
                    s_meta = _get_te_error_desc(cls_DL.cls_dl4_result)
                    cls_Doc.pen_DocError = pen_DocErrors.DLFailure
                    gd.l("_sync_LoadDocument = TE failed: " & cls_DL.cls_dl4_result.pen_error.ToString)
                End If

                s_command = "UPDATE _queue SET i_status = " & CInt(cls_Doc.pen_DocStatus) & ", s_meta_info='" & _status_enum_to_desc(cls_Doc.pen_DocError) & s_meta & "' WHERE id = " & cls_Doc.i_id_main_queue
                Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)

                s_command = "INSERT INTO _completed (s_doc_title,i_indexed_id,i_queue_id,i_action_type,i_status,s_meta_info,s_md5,d_dt_queued,s_ip,s_user_id,i_percent_plagiarism,i_percent_original,i_percent_references) " &
            "SELECT s_doc_title," & cls_Doc.i_indexed_id.ToString() & "," & cls_Doc.i_id_main_queue.ToString() & ",i_action_type,i_status,s_meta_info,s_md5,d_dt_queued,s_ip,s_user_id," &
                .cls_dStats.i_percent_Plagiarized.ToString() & "," & .cls_dStats.i_percent_Original.ToString() & ", " & .cls_dStats.i_percent_Referenced_total.ToString() & " FROM _queue WHERE id = " & cls_Doc.i_id_main_queue

                Dim s_completed_id As String = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery_get_insert_id(s_command)

                s_command = "DELETE FROM _queue WHERE id = " & cls_Doc.i_id_main_queue
                Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)

            End With

            b_IsBuisy = False
            cls_Doc = Nothing

            GC.Collect()
            GC.WaitForPendingFinalizers()

        Catch ex As Exception
            gd.l("fatal error EH core[165] " & ex.Message & " " & ex.StackTrace.ToString)

            With cls_Doc
                s_command = "UPDATE _queue SET s_meta_info = '" & EncodeForMySQL(ex.Message) & "' WHERE id = " & .i_id_main_queue
                Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)
            End With

            GoTo LABEL_FailWholeSession

        End Try

        Exit Sub
LABEL_FailWholeSession:
        s_command = "UPDATE _queue Set i_status = " & CInt(pen_DocStatus.processed_w_errors) & " WHERE id = " & cls_Doc.i_id_main_queue
        Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)
        s_command = "INSERT _completed SELECT * FROM _queue WHERE id = " & cls_Doc.i_id_main_queue
        Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)
        s_command = "DELETE FROM _queue WHERE id = " & cls_Doc.i_id_main_queue
        Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteNonQuery(s_command)

        cls_Doc = Nothing

        GC.Collect()
        GC.WaitForPendingFinalizers()

        b_IsBuisy = False

    End Sub

    Public Function _status_enum_to_desc(ByVal en_value As pen_DocErrors) As String
        Dim s_message As String

        s_message = System.Enum.GetName(en_value.GetType, en_value)
        If s_message <> "" Then s_message = s_message & " "
        Return s_message
    End Function


    Private Function _get_te_error_desc(ByVal cls_dlrc As cls_DocLoader4.cls_dl4_result) As String
        Select Case cls_dlrc.pen_error
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_format_not_supported
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_Document_failed_to_load
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_Document_Converted_OK
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_document_temporarily_corrupted
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_file_is_too_big
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_general_failure
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_INVALID_PARAMS
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_no_text_extracted
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_not_enough_text_found_to_parse
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_online_failure
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_runtime_error
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_timed_out_on_sde
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_too_many_attempts
            Case cls_DocLoader4.cls_dl4_result.doc_load_result_codes.rc_user_terminated


        End Select
        Return cls_dlrc.pen_error.ToString()
    End Function

    Private Sub _index_single_document(ByVal d As cls_pdas_shared.cls_Document)
        Dim sw As New Stopwatch
        sw.Start()

        Dim cls_Indexer As New cls_pdas_Indexer2.Cls_pdas_Indexer2
        Dim cls_mysql As New cls_pdas_shared.cls_MySQL

        Me.cls_DBM._dbm_init_external_MySQL(cls_mysql)

        cls_Indexer._index_document(d, cls_mysql, gd.cls_PDAS_Settings)

        sw.Stop()
        gd.l("indexed In: " & sw.ElapsedMilliseconds.ToString)
    End Sub

    Private Sub _search_single_document(ByVal d As cls_pdas_shared.cls_Document)
        Me.cls_pdas_Searcher2 = New cls_pdas_Searcher2.cls_pdas_Searcher2
        Dim sw As New Stopwatch

        sw.Start()

        Dim cls_mysql As New cls_pdas_shared.cls_MySQL
        cls_mysql.database_connect(gd.cls_PDAS_Settings.s_DB_connection_string)

        Dim b_found_ As Boolean = False
        Dim s_error As String = ""
        Me.cls_pdas_Searcher2._search_document_sync(d, b_found_, s_error, cls_mysql, gd.cls_PDAS_Settings, 3)
        d.pen_DocStatus = If(s_error = "", pen_DocStatus.Finished, pen_DocStatus.processed_w_errors)
        Call New cls_ResultProcessor().ProcessResult(Me.cls_pdas_Searcher2.cls_DSR, d)

        Me.cls_pdas_Searcher2 = Nothing

        sw.Stop()

        Debug.WriteLine("searched in: " & sw.ElapsedMilliseconds.ToString)
    End Sub

    Private Function _check_if_out_of_quota_mass_indexing(ByVal i_docs_to_index As Integer) As Integer
        Dim s_command As String = "SELECT COUNT(*) FROM _documents_indexed"
        Dim i_size As Integer = CInt(Me.cls_DBM.cls_MySQL_indexer.sql_ExecuteScalar(s_command)) + i_docs_to_index


        If i_size > _get_pdas_capacity() Then
            'return a number greater than zero - means "out of quota by this number of documents"
            Return i_size - _get_pdas_capacity()
        Else
            Return 0
        End If
    End Function

    Private Sub _reg_command_polling()
        Try

            Dim b_result As Boolean = False

            If Me.b_IsRegCommandInProgress = True Then
                Exit Sub
            End If
            Me.b_IsRegCommandInProgress = True

            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(".DEFAULT\SOFTWARE\SkyLine\Plagiarism Detector Accumulator Server", False)
            Dim cmd_val As Object = reg.GetValue("command", "")
            reg.Close()

            b_result = True

            Select Case cmd_val
                Case ""
                    b_result = False
                Case "reinit"
                    gd.l("svc reinit called!")
                    gd._g_init(True)


                Case Else
                    b_result = False
                    gd.l("undefined user-land command!")
            End Select

            If b_result = True Then
                My.Computer.Registry.SetValue("HKEY_USERS\.DEFAULT\SOFTWARE\SkyLine\Plagiarism Detector Accumulator Server", "command", "")
            End If

        Catch ex As Exception
            lex(ex, "")
        End Try

        Me.b_IsRegCommandInProgress = False

    End Sub

    Private Function _getActionTypeDesc(ByVal pen_AT As pen_DocAction) As String
        Select Case pen_AT
            Case pen_DocAction.Index
                Return gts(19)
            Case pen_DocAction.Search
                Return gts(20)
        End Select

        Return "not defined"
    End Function

    Public Function _isAlreadIndexedByMD5(ByVal cls_CurPDoc As cls_pdas_shared.cls_Document, Optional ByRef i_stored_doc_id As Int32 = -1) As Boolean
        Dim s_command As String = "SELECT COUNT(*) FROM _documents_indexed WHERE s_md5 = '" & EncodeForMySQL(cls_CurPDoc.s_MD5 & "") & "'"
        If Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command) > 0 Then


            s_command = "SELECT id FROM _documents_indexed WHERE s_md5 = '" & EncodeForMySQL(cls_CurPDoc.s_MD5 & "") & "'"
            i_stored_doc_id = Me.cls_DBM.cls_MySQL_mgmt.sql_ExecuteScalar(s_command)

            Return True
        Else
            Return False
        End If
    End Function

    Private Sub cls_pdas_Searcher2_log_event(ByVal s_msg As String) Handles cls_pdas_Searcher2.log_event

        gd.l(s_msg)

    End Sub
End Class
